Imports System.Windows.Forms
Imports NLog

''' <summary>
''' Ekstensije kao nadgradnja na funkcije interface-a koje ne može da definiše
''' </summary>
<HideModuleName>
Public Module InterfaceExtensions


    ''' <summary>
    ''' Ekstenzije razmene podataka IDataObject
    ''' </summary>
    ''' <typeparam name="T">Tip razmenjenog objekta</typeparam>
    ''' <param name="data">Upotrebljiva IDataObjekat</param>
    ''' <returns></returns>
    <Runtime.CompilerServices.Extension> Public Function GetData(Of T As Class)(data As IDataObject) As T
        ' Presence is checked by Type, but retrieval uses the full type name with conversion
        ' allowed. TryCast yields Nothing if the stored object is not a T.
        If (data.GetDataPresent(GetType(T))) Then
            Return TryCast(data.GetData(GetType(T).FullName, True), T)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Postavlja prozor u prednji plan aplikacije
    ''' </summary>
    ''' <param name="self"></param>
    <Runtime.CompilerServices.Extension> Public Sub SetForeground(self As IWin32Window)
        ' Windows may refuse a foreground change. The result is not checked, so a refused request
        ' goes unnoticed. Where user32 is not at hand, the window's form is activated instead.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then
            Control.FromHandle(self.Handle)?.FindForm()?.Activate()
            Return
        End If
        SetForegroundWindow(self.Handle)
    End Sub


    <Runtime.InteropServices.DllImport("user32", ExactSpelling:=True, SetLastError:=True)>
    Private Function SetForegroundWindow(hwnd As IntPtr) As Long

    End Function
End Module
