Imports CYSADEX.Data.Models
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Service

''' <summary>
''' Provides extension methods to convert between "Media" and "OrderCode".
''' </summary>
Friend Module HEPAFilterMediaConverter

    ''' <summary>
    ''' Gets the corresponding OrderCode for media.
    ''' </summary>
    ''' <param name="self">The <see cref="Filter_MediaByCasingLegacy"/>.</param>
    ''' <returns>The corresponding <see cref="IOrderCode"/>.</returns>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function GetOrderCode(ByVal self As Filter_MediaByCasingLegacy) As IOrderCode
        ' A missing media yields no order code instead of an exception.
        If self Is Nothing Then
            Return Nothing
        End If

        ' A fresh order code for the media's series gets part "01" options "01"/"02" set to class
        ' and construction and part "02" options "01"/"02" set to size and FT. SelectByOrderCode
        ' compares the same four slots, so both methods must stay in step.
        Dim oc As IOrderCode = OCService.GetInstance().GetOrdercode(self.FilterSerie, True)
        oc.GetPart("01").GetOption("01").SetCurrent(self.Filterklasse)
        oc.GetPart("01").GetOption("02").SetCurrent(self.Construction)
        oc.GetPart("02").GetOption("01").SetCurrent(self.FilterSize)
        oc.GetPart("02").GetOption("02").SetCurrent(self.FT.ToString())
        Return oc
    End Function

    ''' <summary>
    ''' Gets the corresponding <see cref="Filter_MediaByCasingLegacy"/> depending on the <see cref="IOrderCode"/>.
    ''' </summary>
    ''' <param name="self">The medias.</param>
    ''' <param name="oc">The <see cref="IOrderCode"/>.</param>
    ''' <returns>The corresponding <see cref="Filter_MediaByCasingLegacy"/> or null if not exists.</returns>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function SelectByOrderCode(ByVal self As IEnumerable(Of Filter_MediaByCasingLegacy), ByVal oc As IOrderCode) As Filter_MediaByCasingLegacy
        ' Without an order code nothing can match, so the search returns Nothing.
        If oc Is Nothing Then
            Return Nothing
        End If

        ' The first media whose series, class, construction, size and FT strings all equal the
        ' current signature keys wins. Later duplicates are never reached, and no match returns
        ' Nothing.
        For Each filterMedia As Filter_MediaByCasingLegacy In self
            If filterMedia.FilterSerie.ToString() = oc.Serie AndAlso
                filterMedia.Filterklasse.ToString() = oc.GetPart("01").GetOption("01").CurrentSignature.SignaturKey AndAlso
                filterMedia.Construction.ToString() = oc.GetPart("01").GetOption("02").CurrentSignature.SignaturKey AndAlso
                filterMedia.FilterSize.ToString() = oc.GetPart("02").GetOption("01").CurrentSignature.SignaturKey Then

                If filterMedia.FT.ToString() = oc.GetPart("02").GetOption("02").CurrentSignature.SignaturKey Then
                    Return filterMedia
                End If
            End If
        Next

        Return Nothing
    End Function
End Module
