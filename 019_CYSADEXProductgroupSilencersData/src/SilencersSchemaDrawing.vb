' Builds a schematic 3D picture of a silencer and returns it as a System.Drawing bitmap.
' GetSchemaPicture creates a Model3D and fills it through CreateSilencer. It then sets rotation
' and autofit, draws onto a white SkiaSharp canvas and copies the Skia pixels back into a GDI+
' Bitmap. CreateSilencer lays attenuator parts out as a grid of offsets, turns each into splitter
' cuboids plus optional casing panels, and appends a dimensioning group. The remaining helpers
' translate System.Drawing brushes and fonts into SkiaSharp paints and fonts.
Imports System.Collections.Generic
Imports System.Linq
Imports CYSADEX.Core.SkiaSharp
Imports CYSADEX.Productgroups
Imports SkiaSharp
Imports CYSADEX.Core
Imports System.Drawing
Imports CYSADEX.Core.Draw3D

Public Class SilencersSchemaDrawing

    ''' <summary>
    ''' Returns a canvas backed by a new SKBitmap of the requested size, whose pixels are copied
    ''' from a freshly created 32bpp ARGB GDI+ bitmap; the caller owns the canvas and its bitmap.
    ''' </summary>
    Public Shared Function ConvertGraphicsToSKCanvas(graphics As Graphics, width As Integer, height As Integer) As SKCanvas
        ' Erstelle ein Bitmap, das mit der Größe der Grafik übereinstimmt und die Pixelmuster enthält
        Dim bitmap As New Bitmap(width, height, Imaging.PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(bitmap)
            g.DrawImageUnscaledAndClipped(bitmap, New Rectangle(0, 0, width, height))
        End Using

        ' Bitmap zu SKBitmap konvertieren (Pixel werden kopiert)
        Dim skBitmap As New SKBitmap(width, height, False)
        ' LockBits keeps Scan0 and Stride valid while the Skia pixmap wraps that memory, so
        ' UnlockBits may only run after the copy below.
        Dim data As Imaging.BitmapData = bitmap.LockBits(New Rectangle(0, 0, bitmap.Width, bitmap.Height), Imaging.ImageLockMode.[ReadOnly], Imaging.PixelFormat.Format32bppArgb)
        ' The pixmap only wraps the locked GDI+ buffer; ReadPixels copies it into the SKBitmap's
        ' own memory, converting to the destination's color type where needed.
        Using srcPixmap As New SKPixmap(New SKImageInfo(bitmap.Width, bitmap.Height), data.Scan0, data.Stride)
            srcPixmap.ReadPixels(skBitmap.Info, skBitmap.GetPixels(), skBitmap.RowBytes)
        End Using
        bitmap.UnlockBits(data)

        ' SKCanvas aus dem SKBitmap erstellen
        Dim skCanvas As New SKCanvas(skBitmap)

        Return skCanvas
    End Function

    ''' <summary>
    ''' Copies a Skia bitmap into a new premultiplied 32bpp GDI+ bitmap of the same size; the result
    ''' does not share memory with the source, so GetSchemaPicture can dispose the SKBitmap right
    ''' after this returns.
    ''' </summary>
    Public Function ConvertSKBitmapToBitmap(skBitmap As SKBitmap) As Bitmap
        Dim bitmap As New Bitmap(skBitmap.Width, skBitmap.Height, Imaging.PixelFormat.Format32bppPArgb)
        Dim data As Imaging.BitmapData = bitmap.LockBits(New Rectangle(0, 0, skBitmap.Width, skBitmap.Height), Imaging.ImageLockMode.[WriteOnly], Imaging.PixelFormat.Format32bppPArgb)

        ' Verwende ReadPixels, um die Daten vom SKBitmap in das Bitmap zu kopieren
        Using pixmap As SKPixmap = skBitmap.PeekPixels()
            ' Rows are written straight into the locked GDI+ buffer using its stride, which can be
            ' larger than width times four.
            pixmap.ReadPixels(New SKImageInfo(skBitmap.Width, skBitmap.Height), data.Scan0, data.Stride)
        End Using

        bitmap.UnlockBits(data)

        Return bitmap
    End Function

    ''' <summary>
    ''' When silencer is Nothing no geometry is added, and the result is a white picture drawn with
    ''' the default rotation.
    ''' </summary>
    Public Function GetSchemaPicture(silencer As SilencersSchemaDrawingData, picWidth As Integer, picHeight As Integer, picFont As Font, bForceDetail As Boolean, bWithoutNumbers As Boolean) As Bitmap
        Dim model3D As New Model3D
        Using skBitmap As New SKBitmap(picWidth, picHeight, False)
        Using skCanvas = New SKCanvas(skBitmap)
            skCanvas.Clear(SKColors.White)

            If silencer IsNot Nothing Then
                model3D.AddRange(CreateSilencer(model3D, silencer, bForceDetail, picFont))
            End If

            ' Rotation values are strings; each falls back to "20" when silencer or its own value
            ' is Nothing.
            model3D.RotationX = If(silencer?.RotationX, "20")
            model3D.RotationY = If(silencer?.RotationY, "20")
            model3D.Autofit = True
            ' Draw runs last, after geometry, rotation and autofit are all set on the model.
            model3D.Draw(skCanvas)
        End Using
        ' Called after the canvas Using block has closed but while the SKBitmap is still alive, so
        ' the rendered pixels are copied before the Skia memory is released.
        Return ConvertSKBitmapToBitmap(skBitmap)
        End Using
    End Function


    ''' <summary>
    ''' Maps the Bold and Italic flags onto one of four SKFontStyle values, ignoring other style
    ''' flags, and passes Font.Size through unchanged with scale 1 and skew 0.
    ''' </summary>
    Public Function ConvertToSKFont(sysFont As Font) As SKFont

        ' SKFontStyle basierend auf den System.Drawing.Font Eigenschaften erstellen
        Dim fontStyle As SKFontStyle
        If sysFont.Bold AndAlso sysFont.Italic Then
            fontStyle = SKFontStyle.BoldItalic
        ElseIf sysFont.Bold Then
            fontStyle = SKFontStyle.Bold
        ElseIf sysFont.Italic Then
            fontStyle = SKFontStyle.Italic
        Else
            fontStyle = SKFontStyle.Normal
        End If

        ' SKTypeface aus der Schriftart und dem Stil erstellen
        Dim skTypeface = SkiaSharp.SKTypeface.FromFamilyName(sysFont.FontFamily.Name, fontStyle)

        ' SKFont aus dem SKTypeface und der Schriftgröße erstellen
        Dim skFont As New SKFont(skTypeface, sysFont.Size, 1, 0)
        Return skFont
    End Function

    ''' <summary>
    ''' Needs a part whose height equals PartHeight(0), and for each later height a part with the
    ''' base's width and length; otherwise a Nothing part is dereferenced and a
    ''' NullReferenceException follows. Width and length extensions accept a missing part and leave
    ''' that cell empty.
    ''' </summary>
    Public Function CreateSilencer(model As IModel3D, silencer As SilencersSchemaDrawingData, bForceDetail As Boolean, dimensionFont As Font) As List(Of IGeometry3D)

        Dim silencers = New List(Of IGeometry3D)()
        ' Maps each part's corner offset to its data; Point3D keys make every grid cell unique.
        Dim positions = New Dictionary(Of Point3D, AttenuatorPartDrawingData)()
        ' New cells are gathered here first, because positions cannot be changed while its Keys
        ' are being enumerated.
        Dim addPositions = New Dictionary(Of Point3D, AttenuatorPartDrawingData)()

        ' Working copy; every placed part is removed so the same object is never matched twice.
        Dim sortParts = New List(Of AttenuatorPartDrawingData)()
        sortParts.AddRange(silencer.AttenuatorParts)
        ' The base part also sets the grid spacing: its width for the X step and its length for
        ' the Z step.
        Dim baseAttenuatorPart = sortParts.Find(Function(att) att.Height = silencer.PartHeight(0))
        positions.Add(New Point3D(0, 0, 0), baseAttenuatorPart)
        sortParts.Remove(baseAttenuatorPart)
        Dim actY = baseAttenuatorPart.Height
        Dim searchItem As AttenuatorPartDrawingData
        ' Example: PartHeight {600, 400} places the base at Y=0, a 400-high part with the base's
        ' width and length at Y=600, and leaves actY at 1000.
        For j = 1 To silencer.PartHeight.Length - 1
            searchItem = sortParts.Find(Function(att As AttenuatorPartDrawingData) att.Width = baseAttenuatorPart.Width AndAlso att.Height = silencer.PartHeight(j) AndAlso att.Length = baseAttenuatorPart.Length)
            positions.Add(New Point3D(0, actY, 0), searchItem)
            sortParts.Remove(searchItem)
            actY += searchItem.Height
        Next
        'Erstzen der Schalldämpferelemente
        If silencer.Width > baseAttenuatorPart.Width Then
            ' Example: silencer width 1800 and base width 1200 give every existing cell a partner
            ' at X+1200, with width 600 ±1 and the same height and length.
            For Each position In positions.Keys
                ' vom Rand zum Rand ein Dämpfer, daher glaub ich ist es kein Loop
                searchItem = sortParts.Find(Function(att) Math.Abs(silencer.Width - baseAttenuatorPart.Width - att.Width) <= 1 AndAlso att.Height = positions(position).Height AndAlso att.Length = positions(position).Length) ' search part
                addPositions.Add(New Point3D(baseAttenuatorPart.Width, 0, 0) + position, searchItem)
                ' If no match was found, a Nothing part is stored; Remove(Nothing) changes
                ' nothing, and the drawing loop skips that cell.
                sortParts.Remove(searchItem)
            Next
            For Each addPosition In addPositions.Keys
                positions.Add(addPosition, addPositions(addPosition))
            Next
            addPositions.Clear()
        End If
        'Erstzen der Schalldämpferelemente
        If silencer.Length > baseAttenuatorPart.Length Then
            ' Runs over cells including the X column just added, so with both extensions each
            ' level holds two by two cells. The check is signed: for silencer length 2000 and cell
            ' length 1000, any candidate 999 or longer qualifies.
            For Each position In positions.Keys
                searchItem = sortParts.Find(Function(att) att.Width = positions(position).Width AndAlso att.Height = positions(position).Height AndAlso silencer.Length - positions(position).Length - att.Length <= 1) ' search part
                addPositions.Add(New Point3D(0, 0, +baseAttenuatorPart.Length) + position, searchItem)
                sortParts.Remove(searchItem)
            Next
            For Each addPosition In addPositions.Keys
                positions.Add(addPosition, addPositions(addPosition))
            Next
            addPositions.Clear()
        End If

        For Each position In positions.Keys
            ' Every cell, including an empty one, becomes its own group, so the returned list
            ' holds one group per cell plus the dimensioning group.
            Dim ref As New ModelGroup3D(model, Nothing, 0)
            If positions(position) IsNot Nothing Then
                ref.AddRange(CreateAttenuator(model, positions(position), position))
            End If

            If silencer.WithCasing AndAlso positions(position) IsNot Nothing Then
                ref.AddRange(CreateSilencerCasing(model, positions(position), position))
            End If
            silencers.Add(ref)

        Next

        ' Passes Single.PositiveInfinity as the third argument, the same value the "Casing top"
        ' and "Casing right" panels use.
        Dim dimension As New ModelGroup3D(model, "Dimensioning", Single.PositiveInfinity)


        ' Overall dimensions sit 700 units out from the body, and detail dimensions 350, so the
        ' detail lines fall between the body and the overall line.
        If silencer.Width > 0 Then
            dimension.Add(New Dimensioning3D(model, New Point3D(0, silencer.Height, silencer.Length), New Point3D(silencer.Width, silencer.Height, silencer.Length), New Point3D(0, 700, 0), ConvertToSKFont(dimensionFont), "Dimensioning in X (Width)"))
        End If
        dimension.Add(New Dimensioning3D(model, New Point3D(0, 0, silencer.Length), New Point3D(0, silencer.Height, silencer.Length), New Point3D(-700, 0, 0), ConvertToSKFont(dimensionFont), "Dimensioning in Y (Height)"))
        ' When Width is 0, the X coordinate of the length dimension falls back to
        ' SplitterThickness.
        dimension.Add(New Dimensioning3D(model, New Point3D(If(silencer.Width > 0, silencer.Width, silencer.SplitterThickness), silencer.Height, 0), New Point3D(If(silencer.Width > 0, silencer.Width, silencer.SplitterThickness), silencer.Height, silencer.Length), New Point3D(700, 0, 0), ConvertToSKFont(dimensionFont), "Dimensioning in Z (Length)"))
        If bForceDetail Then
            'Bemaßung Attenuatorenbreite
            If silencer.Width > baseAttenuatorPart.Width Then
                ' Takes the width of the first part that differs from the base, or the base width
                ' if none does. Example: parts 1200 and 600 give segments from 0 to 1200 and from
                ' 1200 to 1800.
                Dim extendWidth As Single = If(silencer.AttenuatorParts.FirstOrDefault(Function(data) data.Width <> baseAttenuatorPart.Width), baseAttenuatorPart).Width

                dimension.Add(New Dimensioning3D(model, New Point3D(0, silencer.Height, silencer.Length), New Point3D(baseAttenuatorPart.Width, silencer.Height, silencer.Length), New Point3D(0, 350, 0), ConvertToSKFont(dimensionFont), "Dimensioning in X (Width) for 1st attenuator", Dimensioning3D.TextSideStep.Right, True))
                dimension.Add(New Dimensioning3D(model, New Point3D(baseAttenuatorPart.Width, silencer.Height, silencer.Length), New Point3D(baseAttenuatorPart.Width + extendWidth, silencer.Height, silencer.Length), New Point3D(0, 350, 0), ConvertToSKFont(dimensionFont), "Dimensioning in X (Width) for 2nd attenuator", Dimensioning3D.TextSideStep.Middle, True))
            End If

            'Bemaßung Höhe
            If silencer.Height > baseAttenuatorPart.Height Then
                ' Takes the height of the first part with a different height in list order, which
                ' is not necessarily the one stacked directly on the base.
                Dim extendHeigth As Single = If(silencer.AttenuatorParts.FirstOrDefault(Function(data) data.Height <> baseAttenuatorPart.Height), baseAttenuatorPart).Height

                dimension.Add(New Dimensioning3D(model, New Point3D(0, 0, silencer.Length), New Point3D(0, baseAttenuatorPart.Height, silencer.Length), New Point3D(-350, 0, 0), ConvertToSKFont(dimensionFont), "Dimensioning in Y (Height) for 1st attenuator", Dimensioning3D.TextSideStep.Right, True))
                dimension.Add(New Dimensioning3D(model, New Point3D(0, baseAttenuatorPart.Height, silencer.Length), New Point3D(0, baseAttenuatorPart.Height + extendHeigth, silencer.Length), New Point3D(-350, 0, 0), ConvertToSKFont(dimensionFont), "Dimensioning in Y (Height) for 1st attenuator", Dimensioning3D.TextSideStep.Right, True))
            End If
            'Bemaßung länge
            If silencer.Length > baseAttenuatorPart.Length Then
                ' Same rule along Z: the second segment starts at the base length and adds the
                ' first differing length.
                Dim extendLength As Single = If(silencer.AttenuatorParts.FirstOrDefault(Function(data) data.Length <> baseAttenuatorPart.Length), baseAttenuatorPart).Length

                dimension.Add(New Dimensioning3D(model, New Point3D(If(silencer.Width > 0, silencer.Width, silencer.SplitterThickness), silencer.Height, 0), New Point3D(If(silencer.Width > 0, silencer.Width, silencer.SplitterThickness), silencer.Height, baseAttenuatorPart.Length), New Point3D(350, 0, 0), ConvertToSKFont(dimensionFont), "Dimensioning in Z (Length) for 1st attenuator", Dimensioning3D.TextSideStep.Right, True))
                dimension.Add(New Dimensioning3D(model, New Point3D(If(silencer.Width > 0, silencer.Width, silencer.SplitterThickness), silencer.Height, baseAttenuatorPart.Length), New Point3D(If(silencer.Width > 0, silencer.Width, silencer.SplitterThickness), silencer.Height, baseAttenuatorPart.Length + extendLength), New Point3D(350, 0, 0), ConvertToSKFont(dimensionFont), "Dimensioning in Z (Length) for 2nd attenuator", Dimensioning3D.TextSideStep.Middle, True))
            End If
        End If
        silencers.Add(dimension)

        Return silencers

    End Function


    ''' <summary>
    ''' Only SolidBrush is accepted; any other Brush makes CType throw InvalidCastException.
    ''' </summary>
    Private Function ConvertToSKPaintFill(brush As Brush) As SKPaint
        Dim systemColor = CType(brush, SolidBrush).Color
        Dim skColor = New SKColor(systemColor.R, systemColor.G, systemColor.B, systemColor.A)

        Dim skPaint = New SKPaint() With {
            .Color = skColor,
            .FilterQuality = SKFilterQuality.High,
            .IsAntialias = True,
            .IsStroke = False
        }
        Return skPaint
    End Function


    ''' <summary>
    ''' Keeps the brush order, one paint per brush; an empty array gives an empty result.
    ''' </summary>
    Public Function CreateSKPaintArray(brushes As Brush()) As SKPaint()
        Dim sKPaintArray = New SKPaint(brushes.Length - 1) {}

        For i = 0 To brushes.Length - 1
            sKPaintArray(i) = ConvertToSKPaintFill(brushes(i))
        Next

        Return sKPaintArray
    End Function



    ''' <summary>
    ''' Returns one cuboid per splitter; a SplitterAmount of 0 or less leaves the list empty.
    ''' </summary>
    Private Function CreateAttenuator(model As IModel3D, attenuator As AttenuatorPartDrawingData, offset As Point3D) As List(Of IShape3D)


        Dim attenuatorFrame = New List(Of IShape3D)()
        ' Six fill paints, alternating Bisque and Wheat, handed to BodyBuilder.CreateCuboid for
        ' each splitter.
        Dim brushes = New Brush() {Drawing.Brushes.Bisque, Drawing.Brushes.Wheat, Drawing.Brushes.Bisque, Drawing.Brushes.Wheat, Drawing.Brushes.Wheat, Drawing.Brushes.Bisque}
        Dim skPaintArray As SKPaint() = CreateSKPaintArray(brushes)
        Dim attenuatorSlotWidth As Single
        If CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService).GetSettings(Of Core.Settings.Data.SettingsUnitsData)(Nothing).SystemOfUnitsEnum = CYSADEX.Core.CYSADEXGlobalization.CYSADEXSystemOfUnits.Imperial Then
            ' With imperial units the slot width comes from the part width minus all splitter
            ' thicknesses, divided by the splitter count and rounded; otherwise the stored
            ' SlotWidth is used.
            attenuatorSlotWidth = Convert.ToSingle(Math.Round((attenuator.Width - attenuator.SplitterThickness * attenuator.SplitterAmount) / attenuator.SplitterAmount))
        Else
            attenuatorSlotWidth = attenuator.SlotWidth
        End If


        For i = 1 To attenuator.SplitterAmount
            ' Centre X works out to (i - 0.5) × (slot + thickness). Example: slot 100 and
            ' thickness 200 give centres 150 and 450, so the first splitter spans 50 to 250 after
            ' a half slot. The cuboid is 10 shorter than the part in height.
            Dim position = New Point3D(attenuatorSlotWidth / 2 * (2 * i - 1) + attenuator.SplitterThickness * (i - 1) + attenuator.SplitterThickness / 2, attenuator.Height / 2, attenuator.Length / 2)
            position += offset
            attenuatorFrame.AddRange(BodyBuilder.CreateCuboid(model, position, attenuator.SplitterThickness, attenuator.Height - 10, attenuator.Length, skPaintArray))
        Next

        Return attenuatorFrame
    End Function

    ''' <summary>
    ''' Adds panels in the X=0, Y=0, Y=Height and X=Width planes of the part; no panel covers the
    ''' Z=0 or Z=Length faces.
    ''' </summary>
    Private Function CreateSilencerCasing(model As IModel3D, attenuator As AttenuatorPartDrawingData, offset As Point3D) As List(Of IShape3D)
        Dim casing = New List(Of IShape3D)() From {
    New Rectangle3D(model, New Point3D(0, 0, 0) + offset, New Point3D(0, 0, attenuator.Length) + offset, New Point3D(0, attenuator.Height, attenuator.Length) + offset, New Point3D(0, attenuator.Height, 0) + offset, ConvertToSKPaintFill(Brushes.LightGray), "Casing bottom", Single.NegativeInfinity),
    New Rectangle3D(model, New Point3D(0, 0, 0) + offset, New Point3D(attenuator.Width, 0, 0) + offset, New Point3D(attenuator.Width, 0, attenuator.Length) + offset, New Point3D(0, 0, attenuator.Length) + offset, ConvertToSKPaintFill(Brushes.WhiteSmoke), "Casing top", Single.PositiveInfinity),
    New Rectangle3D(model, New Point3D(0, attenuator.Height, 0) + offset, New Point3D(attenuator.Width, attenuator.Height, 0) + offset, New Point3D(attenuator.Width, attenuator.Height, attenuator.Length) + offset, New Point3D(0, attenuator.Height, attenuator.Length) + offset, ConvertToSKPaintFill(Brushes.LightGray), "Casing left", Single.NegativeInfinity),
    New Rectangle3D(model, New Point3D(attenuator.Width, 0, 0) + offset, New Point3D(attenuator.Width, 0, attenuator.Length) + offset, New Point3D(attenuator.Width, attenuator.Height, attenuator.Length) + offset, New Point3D(attenuator.Width, attenuator.Height, 0) + offset, ConvertToSKPaintFill(Brushes.WhiteSmoke), "Casing right", Single.PositiveInfinity)
}

        Return casing
    End Function

End Class
