' Picks the VDI data implementation for an order code by its series string and returns a new
' instance bound to that order code. Variants of one product share a class, for example the
' '-Easy' and '-Vari' forms or the ATEX and lab forms.
Imports CYSADEX.Core

Public Class VDIDataFactory

    ''' <summary>
    '''     liefert Daten zum Ordercode im Format VDIData, wird die Serie nicht unterstützt, wird eine NotSupportedException ausgelöst
    ''' </summary>
    ''' <param name="ordercode">Ordercode</param>
    ''' <returns>VDIData, kann nicht Nothing sein</returns>
    Public Function GetVDIDataForOrdercode(ordercode As Model.IOC.IOrderCode) As IVDIData
        ' Every supported case assigns result and every other series throws NotSupportedException
        ' with the series in the message, so the return value is never Nothing.
        Dim result As IVDIData = Nothing
        ' Matching is on the whole series text, so a suffix that is not listed, such as 'TVR-Ex',
        ' is rejected even though 'TVR-Easy' is accepted.
        Select Case ordercode.Serie
            Case "TVR-Easy", "TVR-Vari"
                result = New TVREasyVDIData(ordercode)
            Case "TVZ-Easy", "TVZ-Vari"
                result = New TVZEasyVDIData(ordercode)
            Case "TVA-Easy", "TVA-Vari"
                result = New TVAEasyVDIData(ordercode)
            Case "TVJ-Easy", "TVJ-Vari"
                result = New TVJEasyVDIData(ordercode)
            Case "TVT-Easy", "TVT-Vari"
                result = New TVTEasyVDIData(ordercode)
            Case "LVC-Vari"
                result = New LVCVDIData(ordercode)
            Case "AK-Vari"
                result = New AKVariVDIData(ordercode)
            Case "AKK-Vari"
                result = New AKKVariVDIData(ordercode)
            Case "RN", "RN-Ex"
                result = New RNVDIData(ordercode)
            Case "EN"
                result = New ENVDIData(ordercode)
            Case "VFL"
                result = New VFLVDIData(ordercode)
            ' 'VFC' has no class of its own and is served by the VFR implementation.
            Case "VFR-Vari", "VFC"
                result = New VFRVDIData(ordercode)
            Case "VME-Vari"
                result = New VMEVDIData(ordercode)
            Case "VMR-Vari"
                result = New VMRVDIData(ordercode)
            Case "TA-Silenzio", "TA-Silenzio-Lab"
                result = New TASilenzio(ordercode)
            Case "TZ-Silenzio", "TZ-Silenzio-Lab"
                result = New TZSilenzio(ordercode)
            Case "TVRK-Vari", "TVRK-Lab"
                result = New TVRKVari(ordercode)
            Case "TVLK-Vari", "TVLK-Lab"
                result = New TVLKVari(ordercode)
            Case "TVM-Vari"
                result = New TVMVari(ordercode)
            Case Else
                Throw New NotSupportedException($"{ordercode.Serie} wird nicht unterstützt")
        End Select
        Return result
    End Function

End Class
