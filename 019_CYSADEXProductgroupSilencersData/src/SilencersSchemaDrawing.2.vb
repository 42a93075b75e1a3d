' Builds a rotated 3D schematic of a silencer made of attenuator parts and renders it onto a white
' bitmap. GetSchemaPicture creates the model and passes it to CreateSilencer, which lays the parts
' on a grid: first stacked in height, then a second column in width, then a second row in length,
' with each slot filled by size matching. Each placed part becomes a group of splitter cuboids
' from CreateAttenuator, plus casing panels from CreateSilencerCasing when requested. A last group
' holds the dimension lines, and placed parts are removed from a working list so none is used
' twice.
Imports CYSADEX.Core.Draw3D
Imports System.Drawing
Imports System.Drawing.Imaging
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CommonServiceLocator


Public Class SilencersSchemaDrawing

  Public Function GetSchemaPicture(silencer As SilencersSchemaDrawingData, picWidth As Integer, picHeight As Integer, picFont As Font, bForceDetail As Boolean, bWithoutNumbers As Boolean) As Bitmap

    Dim model As New Model3D
    Dim pic As New Bitmap(picWidth, picHeight, PixelFormat.Format24bppRgb)

    ' With no silencer the picture is still produced: a white bitmap with the default rotation of
    ' "20" on both axes.
    If silencer IsNot Nothing Then
      model.AddRange(CreateSilencer(model, silencer, bForceDetail, picFont))
    End If

    Dim gr As Graphics = Graphics.FromImage(pic)
    gr.FillRectangle(Brushes.White, New Rectangle(0, 0, picWidth, picHeight))

    model.RotationX = If(silencer?.RotationX, "20") : model.RotationY = If(silencer?.RotationY, "20")
    model.Autofit = True

    model.Draw(gr)
    ' Only the Graphics is released here; the bitmap goes back to the caller, who owns it.
    gr.Dispose()

    Return pic
  End Function

  Public Function CreateSilencer(model As IModel3D, silencer As SilencersSchemaDrawingData, bForceDetail As Boolean, dimensionFont As Font) As List(Of IGeometry3D)

    Dim result As New List(Of IGeometry3D)

    ' Keys are the lower corner of each placed part. Values can be Nothing when the width or
    ' length step finds no matching part, and the drawing loop skips those.
    Dim attenuatorParts As New Dictionary(Of Point3D, AttenuatorPartDrawingData)
    Dim tempParts As New Dictionary(Of Point3D, AttenuatorPartDrawingData)
    Dim attenuators As New List(Of AttenuatorPartDrawingData)

    Dim attenuatorTemp As AttenuatorPartDrawingData

    ' Removals act on this copy only, so silencer.AttenuatorParts stays whole for the detail
    ' dimensions further down.
    attenuators.AddRange(silencer.AttenuatorParts)
    ' The first part whose Height equals PartHeight(0) sits at the origin. Its Width and Length
    ' set the column and row offsets used below. A match must exist, because att is read without a
    ' null check.
    Dim att As AttenuatorPartDrawingData = attenuators.Find(Function(att1 As AttenuatorPartDrawingData) att1.Height = silencer.PartHeight(0))
    attenuatorParts.Add(New Point3D(0, 0, 0), att)
    attenuators.Remove(att)

    Dim pos As Single = att.Height


    ' Stacks parts upward in PartHeight order, each matching the base part's width and length.
    ' Example: PartHeight {600, 400} puts parts at y=0 and y=600, and pos ends at 1000.
    For i As Integer = 1 To silencer.PartHeight.Length - 1
      attenuatorTemp = attenuators.Find(Function(att1 As AttenuatorPartDrawingData) att1.Width = att.Width AndAlso att1.Height = silencer.PartHeight(i) AndAlso att1.Length = att.Length)
      attenuatorParts.Add(New Point3D(0, pos, 0), attenuatorTemp)
      attenuators.Remove(attenuatorTemp)

      pos += attenuatorTemp.Height
    Next

    ' A second column starts at x = att.Width. A candidate fits when its own width differs from
    ' the remaining width by at most 1, which allows a one-unit rounding difference.
    If silencer.Width > att.Width Then
      For Each pt1 As Point3D In attenuatorParts.Keys
        attenuatorTemp = attenuators.Find(Function(att1 As AttenuatorPartDrawingData) Math.Abs(silencer.Width - att.Width - att1.Width) <= 1 AndAlso att1.Height = attenuatorParts(pt1).Height AndAlso att1.Length = attenuatorParts(pt1).Length)
        ' Matches go into tempParts because adding to attenuatorParts while enumerating its Keys
        ' would throw. A missing match is stored as Nothing.
        tempParts.Add(New Point3D(att.Width, 0, 0) + pt1, attenuatorTemp)
        attenuators.Remove(attenuatorTemp)
      Next

      For Each pos1 As Point3D In tempParts.Keys
        attenuatorParts.Add(pos1, tempParts(pos1))
      Next

      tempParts.Clear()
    End If

    If silencer.Length > att.Length Then
      For Each pt1 As Point3D In attenuatorParts.Keys
        ' The length check is one-sided. With silencer length 2000 and a 1000-long part, a
        ' candidate of 1000 gives 0 and fits, and so does one of 1200, which gives -200.
        attenuatorTemp = attenuators.Find(Function(att1 As AttenuatorPartDrawingData) att1.Width = attenuatorParts(pt1).Width AndAlso att1.Height = attenuatorParts(pt1).Height AndAlso silencer.Length - attenuatorParts(pt1).Length - att1.Length <= 1)
        ' Every part in the second row is shifted by the base part's length, whatever that part's
        ' own length is.
        tempParts.Add(New Point3D(0, 0, att.Length) + pt1, attenuatorTemp)
        attenuators.Remove(attenuatorTemp)
      Next

      For Each pos1 As Point3D In tempParts.Keys
        attenuatorParts.Add(pos1, tempParts(pos1))
      Next

      tempParts.Clear()

    End If


    For Each pt1 As Point3D In attenuatorParts.Keys
      Dim bodyG3D As New ModelGroup3D(model, Nothing, 0)

      ' Empty slots still add an empty group to the result.
      If attenuatorParts(pt1) IsNot Nothing Then
        bodyG3D.AddRange(CreateAttenuator(model, attenuatorParts(pt1), pt1))
      End If

      If silencer.WithCasing AndAlso attenuatorParts(pt1) IsNot Nothing Then
        bodyG3D.AddRange(CreateSilencerCasing(model, attenuatorParts(pt1), pt1))
      End If

      result.Add(bodyG3D)
    Next

    ' Overall dimension lines run along the top far edge (y = Height, z = Length), pushed 700
    ' units outward from the body.
    Dim dimension As New ModelGroup3D(model, "Dimensioning", Single.PositiveInfinity)

    If silencer.Width > 0 Then
      dimension.Add(New Dimensioning3D(model, New Point3D(0, silencer.Height, silencer.Length), New Point3D(silencer.Width, silencer.Height, silencer.Length), New Point3D(0, 700, 0), dimensionFont, "Dimensioning in X (Width)", Dimensioning3D.TextSideStep.Right, False))
    End If

    dimension.Add(New Dimensioning3D(model, New Point3D(0, 0, silencer.Length), New Point3D(0, silencer.Height, silencer.Length), New Point3D(-700, 0, 0), dimensionFont, "Dimensioning in Y (Height)", Dimensioning3D.TextSideStep.Right, False))

    ' When Width is 0, the length line sits at x = SplitterThickness so it stays beside the drawn
    ' splitter.
    dimension.Add(New Dimensioning3D(model, New Point3D(If(silencer.Width > 0, silencer.Width, silencer.SplitterThickness), silencer.Height, 0), New Point3D(If(silencer.Width > 0, silencer.Width, silencer.SplitterThickness), silencer.Height, silencer.Length), New Point3D(700, 0, 0), dimensionFont, "Dimensioning in Z (Length)", Dimensioning3D.TextSideStep.Right, False))

    ' Detail lines split each axis into its two segments at a 350 offset, so they lie between the
    ' body and the overall lines.
    If bForceDetail Then
      If silencer.Width > att.Width Then
        ' Takes the first part whose width differs from the base part, or the base part when none
        ' does. Example: Width 1800 with parts of 1200 and 600 gives segments 0–1200 and
        ' 1200–1800.
        Dim dimAtt As Single = If(silencer.AttenuatorParts.FirstOrDefault(Function(data As AttenuatorPartDrawingData) data.Width <> att.Width), att).Width
        dimension.Add(New Dimensioning3D(model, New Point3D(0, silencer.Height, silencer.Length), New Point3D(att.Width, silencer.Height, silencer.Length), New Point3D(0, 350, 0), dimensionFont, "Dimensioning in X (Width) for 1st attenuator", Dimensioning3D.TextSideStep.Left, True))
        dimension.Add(New Dimensioning3D(model, New Point3D(att.Width, silencer.Height, silencer.Length), New Point3D(att.Width + dimAtt, silencer.Height, silencer.Length), New Point3D(0, 350, 0), dimensionFont, "Dimensioning in X (Width) for 2nd attenuator", Dimensioning3D.TextSideStep.Right, True))
      End If

      If silencer.Height > att.Height Then
        Dim dimAtt As Single = If(silencer.AttenuatorParts.FirstOrDefault(Function(data As AttenuatorPartDrawingData) data.Height <> att.Height), att).Height
        dimension.Add(New Dimensioning3D(model, New Point3D(0, 0, silencer.Length), New Point3D(0, att.Height, silencer.Length), New Point3D(-350, 0, 0), dimensionFont, "Dimensioning in Y (Height) for 1st attenuator", Dimensioning3D.TextSideStep.Left, True))
        dimension.Add(New Dimensioning3D(model, New Point3D(0, att.Height, silencer.Length), New Point3D(0, att.Height + dimAtt, silencer.Length), New Point3D(-350, 0, 0), dimensionFont, "Dimensioning in Y (Height) for 1st attenuator", Dimensioning3D.TextSideStep.Left, True))
      End If

      If silencer.Length > att.Length Then
        Dim dimAtt As Single = If(silencer.AttenuatorParts.FirstOrDefault(Function(data As AttenuatorPartDrawingData) data.Length <> att.Length), att).Length
        dimension.Add(New Dimensioning3D(model, New Point3D(If(silencer.Width > 0, silencer.Width, silencer.SplitterThickness), silencer.Height, 0), New Point3D(If(silencer.Width > 0, silencer.Width, silencer.SplitterThickness), silencer.Height, att.Length), New Point3D(350, 0, 0), dimensionFont, "Dimensioning in Z (Length) for 1st attenuator", Dimensioning3D.TextSideStep.Left, True))
        dimension.Add(New Dimensioning3D(model, New Point3D(If(silencer.Width > 0, silencer.Width, silencer.SplitterThickness), silencer.Height, att.Length), New Point3D(If(silencer.Width > 0, silencer.Width, silencer.SplitterThickness), silencer.Height, att.Length + dimAtt), New Point3D(350, 0, 0), dimensionFont, "Dimensioning in Z (Length) for 2nd attenuator", Dimensioning3D.TextSideStep.Right, True))
      End If
    End If


    result.Add(dimension)

    Return result

  End Function

  Private Function CreateAttenuator(model As IModel3D, attenuator As AttenuatorPartDrawingData, offset As Point3D) As List(Of IShape3D)


    Dim result As New List(Of IShape3D)


    ' Six brushes, one per cuboid face, alternating two shades so the faces stand apart.
    Dim splitterBrush() As Brush = New Brush() {Brushes.Bisque, Brushes.Wheat, Brushes.Bisque, Brushes.Wheat, Brushes.Wheat, Brushes.Bisque}

    Dim slotWidth As Single

    ' In imperial units the slot width is derived rather than read. It is width minus total
    ' splitter thickness, shared over the splitters and rounded. Example: (1000 − 3×200)/3 =
    ' 133.33, which rounds to 133.
    If ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService).GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)(Nothing).SystemOfUnitsEnum = CYSADEXSystemOfUnits.Imperial Then
      slotWidth = Convert.ToSingle(Math.Round(CType((attenuator.Width - attenuator.SplitterThickness * attenuator.SplitterAmount) / attenuator.SplitterAmount, Single)))
    Else
      slotWidth = attenuator.SlotWidth

    End If


    ' With SplitterAmount 0 the loop does not run and no splitters are drawn.
    For i As Integer = 1 To attenuator.SplitterAmount
      ' X is the centre of splitter i: a half slot at the left edge, then full slots between
      ' splitters. Example: slot 133, thickness 200 gives centres 166.5 and 499.5. Y and Z are
      ' half the height and length, so the point is the cuboid's centre.
      Dim pos As Point3D = New Point3D(slotWidth / 2 * (2 * i - 1) + attenuator.SplitterThickness * (i - 1) + attenuator.SplitterThickness / 2, attenuator.Height / 2, attenuator.Length / 2)
      pos += offset
      ' Height − 10 leaves a 5-unit gap above and below each splitter inside the part.
      result.AddRange(BodyBuilder.CreateCuboid(model, pos, attenuator.SplitterThickness, attenuator.Height - 10, attenuator.Length, splitterBrush))
    Next

    Return result
  End Function

  Private Function CreateSilencerCasing(model As IModel3D, attenuator As AttenuatorPartDrawingData, offset As Point3D) As List(Of IShape3D)
    ' Four panels: the planes x=0 and x=Width spanning height and length, and y=0 and y=Height
    ' spanning width and length. There are no faces at z=0 or z=Length, so the ends stay open and
    ' the splitters show.
    Return New List(Of IShape3D) From {
                                      New Rectangle3D(model, New Point3D(0, 0, 0) + offset, New Point3D(0, 0, attenuator.Length) + offset, New Point3D(0, attenuator.Height, attenuator.Length) + offset, New Point3D(0, attenuator.Height, 0) + offset, Brushes.LightGray, "Casing bottom", Single.NegativeInfinity),
                                      New Rectangle3D(model, New Point3D(0, 0, 0) + offset, New Point3D(attenuator.Width, 0, 0) + offset, New Point3D(attenuator.Width, 0, attenuator.Length) + offset, New Point3D(0, 0, attenuator.Length) + offset, Brushes.WhiteSmoke, "Casing top", Single.PositiveInfinity),
                                      New Rectangle3D(model, New Point3D(0, attenuator.Height, 0) + offset, New Point3D(attenuator.Width, attenuator.Height, 0) + offset, New Point3D(attenuator.Width, attenuator.Height, attenuator.Length) + offset, New Point3D(0, attenuator.Height, attenuator.Length) + offset, Brushes.LightGray, "Casing left", Single.NegativeInfinity),
                                      New Rectangle3D(model, New Point3D(attenuator.Width, 0, 0) + offset, New Point3D(attenuator.Width, 0, attenuator.Length) + offset, New Point3D(attenuator.Width, attenuator.Height, attenuator.Length) + offset, New Point3D(attenuator.Width, attenuator.Height, 0) + offset, Brushes.WhiteSmoke, "Casing right", Single.PositiveInfinity)}
  End Function

End Class
