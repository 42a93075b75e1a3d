' Holds a list of Validation objects, persisted through the data contract. It reports whether all
' of them are valid and whether any invalid one needs an immediate solution. Enumerating the
' collection yields only the invalid validations, taken as a snapshot, while the Validations
' property exposes all of them. Dispose disposes each validation, clears the list and sets it to
' Nothing, so the collection must not be used afterwards.
Imports System.Runtime.Serialization
Imports NLog

Namespace Validation
<Serializable()> <CollectionDataContract>
Public Class ValidationCollection
    Implements IEnumerable(Of Validation), IDisposable

#Region "Variables And Properties"


    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(ValidationCollection).FullName)
    Private Shared ReadOnly LogType As String = "ValidationCollection"


    ''' <summary>
    ''' The collection's only content, which is what the data contract serializes. Only the
    ''' constructors add to it.
    ''' </summary>
    <DataMember()> Private _Validations As New List(Of Validation)

    Private myRessourcesDisposed As Boolean = False

    Public ReadOnly Property isValid() As Boolean
        Get
            ' Starts as True, so an empty collection counts as valid, and the loop stops at the
            ' first invalid entry.
            isValid = True
            For Each Validation In Me._Validations
                If Not Validation.IsValid Then
                    isValid = False
                    Exit For
                End If
            Next
        End Get
    End Property

    Public ReadOnly Property IsImmediateSolutionRequired() As Boolean
        Get
            IsImmediateSolutionRequired = False
            For Each Validation In Me._Validations
                ' An entry counts only when it is invalid and also flags
                ' IsImmediateSolutionRequired. A valid entry with the flag set is ignored, and an
                ' empty collection yields False.
                If Not Validation.IsValid AndAlso Validation.IsImmediateSolutionRequired Then
                    IsImmediateSolutionRequired = True
                    Exit For
                End If
            Next
        End Get
    End Property

    Public ReadOnly Property Validations As IEnumerable(Of Validation)
        Get
            Return Me._Validations
        End Get
    End Property
#End Region

    Public Sub New()
    End Sub

    Public Sub New(validations As IEnumerable(Of Validation))
        ' Wraps the single sequence in a one-element array so that the ParamArray constructor does
        ' the copying.
        Me.New(New IEnumerable(Of Validation)() _
               {
                   validations
               })
    End Sub

    Public Sub New(ParamArray validations As IEnumerable(Of Validation)())
        ' Each sequence is appended in order and duplicates are kept. A Nothing sequence makes
        ' AddRange throw ArgumentNullException.
        For Each ivalidations As IEnumerable(Of Validation) In validations
            Me._Validations.AddRange(ivalidations)
        Next
    End Sub

#Region "Standard Methods"

#Region "IEnumerable Implementation"
    Public Function GetEnumerator() _
        As Global.System.Collections.Generic.IEnumerator(Of Validation) _
            Implements Global.System.Collections.Generic.IEnumerable(Of Validation).GetEnumerator
        ' The local list shadows the field, and Me._Validations reaches the field. Only invalid
        ' entries are copied, so For Each over the collection skips valid ones. For example, three
        ' validations with only the second invalid yield just the second. Because the result is a
        ' copy, changes to the inner list during enumeration do not disturb it.
        Dim _Validations As New List(Of Validation)
        For Each Validation In Me._Validations
            If Not Validation.IsValid Then
                _Validations.Add(Validation)
            End If
        Next
        Return _Validations.GetEnumerator
    End Function


    Public Function GetEnumerator1() As System.Collections.IEnumerator _
            Implements System.Collections.IEnumerable.GetEnumerator

        ' The non-generic path delegates to the generic one, so it also yields only invalid
        ' entries.
        Return Me.GetEnumerator
    End Function

#End Region

#Region "IDisposable Support"
    'IDisposable
    Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The flag makes repeated calls do nothing. When disposing is False, nothing is released but
    ''' the flag is still set. An exception is logged and swallowed, and in that case the flag stays
    ''' False because the assignment is skipped.
    ''' </summary>
    Protected Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not myRessourcesDisposed Then

                If disposing Then
                    For Each v In Me._Validations
                        v.Dispose()
                    Next
                    Me._Validations.Clear()
                    ' After this, isValid, IsImmediateSolutionRequired and enumeration throw
                    ' NullReferenceException, and Validations returns Nothing.
                    Me._Validations = Nothing
                End If

            End If

            myRessourcesDisposed = True 'declare disposing finished (Dispose may be called from another object)
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub


#End Region

#End Region

End Class
End Namespace
