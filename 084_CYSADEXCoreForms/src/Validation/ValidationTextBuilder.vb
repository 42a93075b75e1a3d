' Turns validation results into localized tooltip text. One shared instance resolves an
' ITranslatingService from the service locator when the class is first used. GetTooltipTitle
' counts validations and formats a singular or plural title. The collection overload of
' GetTooltipMessage builds one line per validation from the single-validation overload, which
' picks a resource key by validation type and translates it with the validation's info values as
' format arguments.
Imports System.Text
Imports CYSADEX.Core.Validation
Imports CYSADEX.Core.Services.Localization
Imports CommonServiceLocator

Namespace Validation
Public Class ValidationTextBuilder
    ''' <summary>
    ''' Created during type initialization, so the service locator must already be set up when
    ''' GetInstance is first called.
    ''' </summary>
    Private Shared INSTANCE As New ValidationTextBuilder
    Private service As ITranslatingService


    Public Shared Function GetInstance() As ValidationTextBuilder
        Return INSTANCE
    End Function

    Private Sub New()
        service = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    End Sub

    Public Function GetTooltipTitle(validations As CYSADEX.Core.Validation.ValidationCollection, Optional isExplicitControllerContext As Boolean = False) As String
        ' ControlException entries are dropped unless isExplicitControllerContext is True, in
        ' which case every validation is kept.
        Dim filteredValidation = From v In validations Where v.VType <> CYSADEX.Core.Validation.Validation.ValidationType.ControlException Or isExplicitControllerContext
        ' Exactly one selects the singular key; zero or several use the plural.
        Dim messageKey As String = If(filteredValidation.Count = 1, "LCWWarningsTooltipTitleSingular", "LCWWarningsTooltipTitlePlural")

        Return String.Format(service.Translate(messageKey), filteredValidation.Count)
    End Function

    Public Function GetTooltipMessage(validations As CYSADEX.Core.Validation.ValidationCollection, Optional useBullets As Boolean = True, Optional isTabContext As Boolean = True) As String
        Dim sb As New StringBuilder
        For Each validation As CYSADEX.Core.Validation.Validation In validations
            Dim message As String = GetTooltipMessage(validation, isTabContext)
            ' Nothing means the type yields no text, so no bullet or line is emitted.
            If Not message Is Nothing Then
                If useBullets Then
                    sb.Append("•"c).Append(" ")
                End If
                sb.AppendLine(message)
            End If
        Next

        Return sb.ToString
    End Function

    Public Function GetTooltipMessage(validation As CYSADEX.Core.Validation.Validation, Optional isTabContext As Boolean = True) As String
        Dim validationTranslation As String
        Select Case validation.VType
            Case CYSADEX.Core.Validation.Validation.ValidationType.None

                validationTranslation = Nothing
            Case CYSADEX.Core.Validation.Validation.ValidationType.ControlException
                If isTabContext Then
                    validationTranslation = Nothing
                Else
                    ' Outside tab context the first info value serves as the translation key.
                    validationTranslation = validation.VInfo(0)
                End If
            Case CYSADEX.Core.Validation.Validation.ValidationType.MandatoryField
                validationTranslation = "WarningMandatoryField"
            Case CYSADEX.Core.Validation.Validation.ValidationType.MandatoryFieldGroup
                validationTranslation = "WarningMandatoryFieldGroup"
            Case CYSADEX.Core.Validation.Validation.ValidationType.MandatorySelection
                validationTranslation = "WarningMandatorySelection"
            Case CYSADEX.Core.Validation.Validation.ValidationType.Explicit
                validationTranslation = validation.VInfo(0)
            Case Else
                validationTranslation = Nothing
        End Select


        If Not validationTranslation Is Nothing Then
            ' VInfo values become format arguments; for ControlException and Explicit the first
            ' value is thus both key and argument.
            validationTranslation = service.TranslateFormat(validationTranslation, True, validation.VInfo.ToArray)
        End If

        Return validationTranslation
    End Function

End Class

End Namespace
