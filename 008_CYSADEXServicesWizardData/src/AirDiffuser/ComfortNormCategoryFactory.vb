' Builds the fixed set of comfort norm categories, pairing each key with a display name and a
' Core.MinMaxValue. Create produces a fresh list on every call and gets each name through
' Translate, which picks a source for the text. GetComfortNormCategoryByKey builds that list again
' to find one entry.
Imports CommonServiceLocator

Namespace AirDiffuser
    Public Class ComfortNormCategoryFactory
        ''' <summary>
        ''' Each call builds five new objects. Passing Nothing makes every name go through
        ''' ServiceLocator outside development, so each call makes five resolutions.
        ''' </summary>
        Public Shared Function Create(Optional translatingService As Core.ITranslatingService = Nothing) As List(Of ComfortNormCategory)
            Dim result = New List(Of ComfortNormCategory)

            result.AddRange(New ComfortNormCategory() {
                            New ComfortNormCategory() With {.Key = ComfortNormCategory.Undefined, .Name = String.Format("<{0}>", Translate(ComfortNormCategory.Undefined.Trim("<"c, ">"c), translatingService)), .Value = New Core.MinMaxValue(0.29, 0.1, 0.5)},
                            New ComfortNormCategory() With {.Key = ComfortNormCategory.CategoryI, .Name = Translate(ComfortNormCategory.CategoryI, translatingService), .Value = New Core.MinMaxValue(0.14, 0.1, 0.15)},
                            New ComfortNormCategory() With {.Key = ComfortNormCategory.CategoryII, .Name = Translate(ComfortNormCategory.CategoryII, translatingService), .Value = New Core.MinMaxValue(0.21, 0.15, 0.21)},
                            New ComfortNormCategory() With {.Key = ComfortNormCategory.CategoryIII, .Name = Translate(ComfortNormCategory.CategoryIII, translatingService), .Value = New Core.MinMaxValue(0.29, 0.2, 0.29)},
                            New ComfortNormCategory() With {.Key = ComfortNormCategory.CategoryIV, .Name = Translate(ComfortNormCategory.CategoryIV, translatingService), .Value = New Core.MinMaxValue(0.29, 0.29, Double.NaN)}
                            })

            Return result
        End Function

        ''' <summary>
        ''' Rebuilds the whole list with the default translator on each call. Returns Nothing when
        ''' no Key matches.
        ''' </summary>
        Public Shared Function GetComfortNormCategoryByKey(ByVal key As String) As ComfortNormCategory
            ' Only Key is compared, never the translated Name, so the lookup gives the same result
            ' whatever language the names are in.
            Return ComfortNormCategoryFactory.Create(Nothing).FirstOrDefault(Function(c) c.Key = key)
        End Function

        ''' <summary>
        ''' In the development environment text is returned unchanged. Otherwise a passed service
        ''' wins over the one resolved through ServiceLocator, which then needs a configured
        ''' provider.
        ''' </summary>
        Private Shared Function Translate(ByVal text As String, Optional translatingService As Core.ITranslatingService = Nothing) As String
            ' This check runs first, so in development even a passed service is ignored.
            If Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment Then
                Return text
            ElseIf translatingService Is Nothing Then
                Return ServiceLocator.Current.GetInstance(Of Core.ITranslatingService).Translate(text)
            Else
                Return translatingService.Translate(text)
            End If
        End Function

    End Class
End Namespace
