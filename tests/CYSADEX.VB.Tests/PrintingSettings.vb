Imports System.IO

''' <summary>
''' The settings folder of the tests that print. A report keeps the settings folder of the first
''' report printed in the process (as the program, whose folder never changes, may), so every test
''' that prints takes this one folder, made anew by each test and deleted after it.
''' </summary>
Friend Module PrintingSettings

    Friend ReadOnly Home As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.Printing." & Guid.NewGuid().ToString("N"))

End Module
