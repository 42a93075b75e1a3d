' Owns one ListLabel23.ListLabel instance: Initialize creates it and applies fixed options, the
' ListLabel property hands it out, and Dispose releases it. Before Initialize and after Dispose,
' ListLabel returns Nothing.
Imports evrilix

Public Class Printer
    Implements IDisposable

    ''' <summary>
    ''' List and Label object
    ''' </summary>
    ''' <value>ListLabel</value>
    Public ReadOnly Property ListLabel As ListLabel23.ListLabel
        Get
            Return _listLabel
        End Get
    End Property

    ''' <summary>
    ''' Initializes listlabel object
    ''' </summary>
    Public Sub Initialize()
        ' Any failure, in construction or in setting options, becomes InvalidOperationException
        ' without the original as its inner exception; an instance built before the failure stays
        ' assigned.
        Try
            Dim language As ListLabel23.LlLanguage = GetLanguage()
            _listLabel = New ListLabel23.ListLabel(language)
            SetListAndLabelOptions()
        Catch ex As Exception
            Throw New InvalidOperationException("List and Lable object initialization failed.")
        End Try
    End Sub

    Private _listLabel As ListLabel23.ListLabel

    ''' <summary>
    ''' Options constants for ListLabel 
    ''' </summary>
    Private Sub SetListAndLabelOptions()
        ' Needs _listLabel already set, which holds because Initialize constructs it first.
        Dim llCore As ListLabel23.LlCore = _listLabel.Core

        _listLabel.NoParameterCheck = True

        llCore.LlSetOption(CType(99, ListLabel23.LlOption), 0)
        llCore.LlSetOption(CType(51, ListLabel23.LlOption), 0)
        llCore.LlSetOption(CType(18, ListLabel23.LlOption), 1)
        llCore.LlSetOption(CType(8, ListLabel23.LlOption), 0)

        _listLabel.ExportOptions.Add(CType(3, ListLabel23.LlExportOption), "txt")
        _listLabel.VarsCaseSensitive = True
    End Sub

    Private Function GetLanguage() As ListLabel23.LlLanguage
        Return CType(0, ListLabel23.LlLanguage)
    End Function

    'Flag to detect redundant calls of Dispose
    Private _disposedValue As Boolean

    ''' <summary>
    ''' dispose the listlabel-object
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Repeated calls do nothing; the disposing flag is not consulted, so the ListLabel is
        ' disposed on either path.
        If Not _disposedValue Then
            If _listLabel IsNot Nothing Then
                _listLabel.Dispose()
                _listLabel = Nothing
            End If
        End If
        _disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
