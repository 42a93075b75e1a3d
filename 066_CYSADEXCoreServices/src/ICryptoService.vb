''' <summary>
''' Stellt Verschlüselungsdienste zur Verfügung.
''' </summary>
Public Interface ICryptoService

    ''' <summary>
    ''' Verschlüselt die Eingabe.
    ''' </summary>
    ''' <param name="EncryptString">Der zu verschlüsselnde Eingabetext.</param>
    ''' <returns>Verschlüsseltes Byte Array</returns>
    Function Encrypt(ByVal EncryptString As String) As Byte()

    ''' <summary>
    ''' Entschlüsselt die übergebenen Byte werte zu einer Zeichenkette.
    ''' </summary>
    ''' <param name="EncryptedBytes">Die verschlüsselten Bytes</param>
    ''' <returns>Den entschlüsselten String.</returns>
    Function Decrypt(ByVal EncryptedBytes As Byte()) As String

    ''' <summary>
    ''' Generiert aus einem Eingabetext einen Hashcode.
    ''' </summary>
    ''' <param name="Input">Der Eingabetext</param>
    ''' <returns>Den Hashcode</returns>
    Function GenerateHashcode(ByVal Input As String) As String

End Interface
