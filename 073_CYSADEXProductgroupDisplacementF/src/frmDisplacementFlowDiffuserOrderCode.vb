' Edits one part of an order code in an options dialog built on frmOptions. The handlers collect
' values from the dialog's radio groups, check boxes and combo boxes, and UpdateOrderCode turns
' them into a new part string and writes it back into _Ordercode. For the size part,
' cmbOptions_Validated first puts the typed value into the "WxHxD-AxB" size string. It then calls
' cmbOptions_SelectedIndexChanged, which rebuilds the part, narrows dependent combos through
' AdjustValues4ComboBoxes and reselects the matching standard size. SetOptions fills the controls
' from the current part while m_Loading is set, and an OK close checks the size against the
' series' "SI" option rows through ValidateDimension4QL.
Imports CYSADEX.Productgroup.DisplacementFlowDiffuser.Data
Imports System.ComponentModel
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms.OptionForms
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Data.Models
Imports CommonServiceLocator
Imports Tools
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
''' <summary>
''' The overrides below replace frmOptions handlers and work on the inherited _Ordercode, _Part,
''' cmbOptions, ControlList and grbOptions, so every method reads and writes the same order-code
''' object.
''' </summary>
Public Class frmDisplacementFlowDiffuserOrderCode
    Inherits frmOptions

    ''' <summary>
    ''' Typed view of _Ordercode, kept by the DisplacementFlowDiffuserOrdercode property and renewed
    ''' whenever _Ordercode refers to a different object.
    ''' </summary>
    Private _DisplacementFlowDiffuserOrderCode As DisplacementFlowDiffuserOrderCode

    ''' <summary>
    ''' Positions inside the first "-" segment of the size part split on "x": for
    ''' "1000x1000x500-200x200" the values 1000, 1000 and 500 sit at Width 0, Height 1 and Depth 2.
    ''' </summary>
    Enum SizeParts
        Width = 0
        Height = 1
        Depth = 2

    End Enum

    ''' <summary>
    ''' Positions inside the second "-" segment split on "x"; for "1000x1000x500-200x200" both hold
    ''' 200. For QL-WR-RO, QL-WV-RO and QL-WQT-RO the combos that fill these slots differ, as
    ''' cmbOptions_Validated shows.
    ''' </summary>
    Enum SpigotParts
        SpigotCount_Width = 0
        SpigotDiameter_Depth = 1
    End Enum

    ''' <summary>
    ''' Indexes into cmbOptions: 0 is the combo of standard sizes and 1 to 5 are the single-value
    ''' combos. The code also compares SizeParts.Width + 1, Height + 1 and Depth + 1 with these,
    ''' which equal 1, 2 and 3, and SizeParts.Depth + 3, which equals SpigotDiameter_Depth (5).
    ''' </summary>
    Public Enum cmbSize As Integer

        ''' <summary>
        ''' Standard Size
        ''' </summary>
        Standard = 0
        ''' <summary>
        ''' width
        ''' </summary>
        Width = 1

        ''' <summary>
        ''' heigth
        ''' </summary>
        Heigth = 2

        ''' <summary>
        ''' depth
        ''' </summary>
        Depth = 3

        ''' <summary>
        ''' SpigotCount WIDTH
        ''' </summary>
        SpigotCount_Width = 4
        ''' <summary>
        ''' SpigotDiameter DEPTH
        ''' </summary>
        SpigotDiameter_Depth = 5

    End Enum

    ''' <summary>
    ''' nPart is handed to the frmOptions constructor; the handlers below branch on _Part, the part
    ''' the dialog edits.
    ''' </summary>
    Public Sub New(nPart As Interchange.eOrderCodePart)
        MyBase.New(nPart)
    End Sub


    ''' <summary>
    ''' Casts _Ordercode only when the cache is empty or refers to another object, so a later
    ''' assignment of Ordercode is picked up on the next read.
    ''' </summary>
    Private ReadOnly Property DisplacementFlowDiffuserOrdercode As DisplacementFlowDiffuserOrderCode
        Get
            If _DisplacementFlowDiffuserOrderCode Is Nothing OrElse
                    Not _DisplacementFlowDiffuserOrderCode Is _Ordercode Then
                _DisplacementFlowDiffuserOrderCode = CType(_Ordercode, DisplacementFlowDiffuserOrderCode)
            End If

            Return _DisplacementFlowDiffuserOrderCode
        End Get
    End Property


    ''' <summary>
    ''' Get/Set Property for Ordercode
    ''' </summary>
    Public Overrides Property Ordercode(Optional Init As Boolean = False) As Interchange.OrderCode.IOrdercodeBase
        Get
            Return _Ordercode
        End Get
        Set(ByVal value As Interchange.OrderCode.IOrdercodeBase)
            ' Each assignment appends the series' display text to the caption as it stands at that
            ' moment.
            _Ordercode = value
            Text &= " " &
                _Ordercode.DisplaySerie
        End Set
    End Property


    ''' <summary>
    ''' Runs validation and, only when it does not cancel, the Validated step, so a change can be
    ''' applied without waiting for focus to leave the combo.
    ''' </summary>
    Private Sub cmbOptions_Changing(sender As Object, e As EventArgs)
        Dim ev As New CancelEventArgs

        Me.cmbOptions_Validating(sender, ev)

        If Not ev.Cancel Then
            Me.cmbOptions_Validated(sender, EventArgs.Empty)
        End If

    End Sub

    ''' <summary>
    ''' Checks the current size against the "SI" rows of the series' option list. It returns an
    ''' empty string when every checked row passes, otherwise the first option of the SI_Standard
    ''' row as the standard size to fall back to. A failing row read before the SI_Standard row ends
    ''' the loop with the result still empty.
    ''' </summary>
    Private Function ValidateDimension4QL() As String

        Dim Size, spigotSize As String()
        Dim SIOptions As String() = {}
        Dim ResultingOC As String = String.Empty
        Dim ActualControl As String
        Dim Valid_SIOptions As Boolean = True
        Dim Valid_SIOption As Boolean = True
        Dim SI_Enum As eSISubs

        ' Slots follow the comments below: 2 width, 3 height, 4 depth, 5 diameter, 6 spigot
        ' amount, 7 spigot width, 8 spigot depth, 9 spigot diameter; slots a series does not set
        ' stay Nothing.
        Dim Dim_Parts(9) As String
        Dim OrdercodeOptions() As OrdercodeOptionsLegacy = {}

        'determine SI range(s)
        If _Ordercode.Part(eOrderCodePart.Serie).EndsWith("-0") Then
            ' Serie parts ending in "-0" look up options under the plain series, and those ending
            ' in "-K" look them up under the series plus "-K". Any other ending leaves the list
            ' empty, so no row is checked and an empty string is returned.
            OrdercodeOptions = Zalnero.GetOrdercodeOptions(_Ordercode.Serie, 1).ToArray()
        End If
        If _Ordercode.Part(eOrderCodePart.Serie).EndsWith("-K") Then
            OrdercodeOptions = Zalnero.GetOrdercodeOptions(_Ordercode.Serie & "-K", 1).ToArray()
        End If

        ' Size becomes {"1000x1000x500", "200x200"}; despite its name, spigotSize then holds the
        ' body dimensions, and spigotAmount holds the two values after the dash.
        Size = _Ordercode.Part(eOrderCodePart.Size).Split(New Char() {"-"c})  '1000x1000x500-200x200
        spigotSize = Size(0).Split(New Char() {"x"c})
        Dim spigotAmount() As String = {}
        ' Without a dash spigotAmount stays empty, so the series branches below that read its
        ' entries need a two-segment size.
        If Size.GetUpperBound(0) > 0 Then spigotAmount = Size(1).Split(New Char() {"x"c}) '1000x1000


        Dim QL_1 As Boolean = True
        ' Select Case on a True flag: the first Case whose expression is True runs, each one
        ' testing whether the series is in its list.
        Select Case QL_1
            ' For these -E series the second segment is spigot width by spigot depth.
            Case Array.IndexOf(New String() {"QL-WE-E", "QL-WF-E", "QL-WFT-E", "QL-WFM-E"}, _Ordercode.Serie) > -1
                Dim_Parts(2) = spigotSize(0) 'Thickness  = Width
                Dim_Parts(3) = spigotSize(1) 'Height 
                Dim_Parts(4) = spigotSize(2) 'Depth  
                Dim_Parts(7) = spigotAmount(0)  'spigot Width
                Dim_Parts(8) = spigotAmount(1)  'spigot depth(height)
            ' QL-WE-O reads only the body dimensions; the spigot slots stay Nothing.
            Case Array.IndexOf(New String() {"QL-WE-O"}, _Ordercode.Serie) > -1
                Dim_Parts(2) = spigotSize(0) 'Thickness  = Width
                Dim_Parts(3) = spigotSize(1) 'Height 
                Dim_Parts(4) = spigotSize(2) 'Depth  
            ' For these -RO series the second segment is spigot amount and spigot diameter, and
            ' slot 5 is left empty.
            Case Array.IndexOf(New String() {"QL-WE-RO", "QL-WF-RO", "QL-WFT-RO", "QL-WH-RO", "QL-WS-RO", "QL-WV-RO"}, _Ordercode.Serie) > -1
                Dim_Parts(2) = spigotSize(0) 'Thickness  = Width
                Dim_Parts(3) = spigotSize(1) 'Height 
                Dim_Parts(4) = spigotSize(2) 'Depth  
                'diameter(index=5)
                Dim_Parts(6) = spigotAmount(0)  'spigot amount
                Dim_Parts(9) = spigotAmount(1)  'spigot diameter
            ' QL-WR-RO has only a diameter and a height in the first segment, so slots 2 and 4
            ' stay Nothing.
            Case Array.IndexOf(New String() {"QL-WR-RO"}, _Ordercode.Serie) > -1
                Dim_Parts(5) = spigotSize(0)  'Diameter 
                Dim_Parts(3) = spigotSize(1) 'Height 
                Dim_Parts(6) = spigotAmount(0)  'spigot amount
                Dim_Parts(9) = spigotAmount(1)  'spigot diameter
        End Select

        ' Rows are checked in list order; rows whose Type is not "SI" are skipped and do not
        ' affect the result.
        For Each OCO As OrdercodeOptionsLegacy In OrdercodeOptions

            If OCO.Type = "SI" Then
                ' Options holds the allowed values separated by ";"; a Nothing list becomes a
                ' single empty entry.
                SIOptions = (If(OCO.Options, String.Empty)).Split(New Char() {";"c})
                ' Enum.Parse maps the row's SI_Enum text to an eSISubs member and throws for a
                ' name that is not a member.
                SI_Enum = CType([Enum].Parse(SI_Enum.[GetType](), If(OCO.SI_Enum, String.Empty)), eSISubs)
                ' Control decides how Options is read: "CBX" uses the first and last entries as
                ' bounds, and "CB" needs the value to be one of the entries.
                ActualControl = OCO.[Control].ToString().Trim()

                ' Find SI DImesnions that need to be validated
                Select Case SI_Enum
                    Case eSISubs.SI_Standard
                        ' The standard row records its first option as the fallback and leaves
                        ' Valid_SIOption as it was. That value is True, since any earlier False
                        ' would have ended the loop.
                        ResultingOC = (If(OCO.Options, String.Empty)).Split(New Char() {";"c})(0)
                    Case eSISubs.SI_Width
                        If ActualControl = "CBX" Then
                            ' Passes the width with the first and last option to Between. For
                            ' options "500;600;800;1000" a width of 700 is judged only by the
                            ' bounds 500 and 1000, not by the list.
                            Valid_SIOption = GenericExtensions.Between(Dim_Parts(2).ToDouble(), SIOptions(0).ToDouble(), SIOptions(SIOptions.GetUpperBound(0)).ToDouble())
                        End If

                        If ActualControl = "CB" Then
                            ' CB compares text exactly: "1000" matches an entry "1000", but
                            ' "1000.0" does not, since nothing is parsed.
                            Valid_SIOption = Array.IndexOf(SIOptions, Dim_Parts(2)) > -1
                        End If
                    Case eSISubs.SI_Height
                        If ActualControl = "CBX" Then
                            Valid_SIOption = GenericExtensions.Between(Dim_Parts(3).ToDouble(), SIOptions(0).ToDouble(), SIOptions(SIOptions.GetUpperBound(0)).ToDouble())
                        End If

                        If ActualControl = "CB" Then
                            Valid_SIOption = Array.IndexOf(SIOptions, Dim_Parts(3)) > -1
                        End If
                    Case eSISubs.SI_Depth
                        If ActualControl = "CBX" Then
                            Valid_SIOption = GenericExtensions.Between(Dim_Parts(4).ToDouble(), SIOptions(0).ToDouble(), SIOptions(SIOptions.GetUpperBound(0)).ToDouble())
                        End If

                        If ActualControl = "CB" Then
                            Valid_SIOption = Array.IndexOf(SIOptions, Dim_Parts(4)) > -1
                        End If
                    ' Diameter, spigot amount and spigot diameter are checked only for CB rows; a
                    ' CBX row here keeps Valid_SIOption at True.
                    Case eSISubs.SI_Diameter
                        If ActualControl = "CB" Then
                            Valid_SIOption = Array.IndexOf(SIOptions, Dim_Parts(5)) > -1
                        End If
                    Case eSISubs.SI_NumberOfSpigots
                        If ActualControl = "CB" Then
                            Valid_SIOption = Array.IndexOf(SIOptions, Dim_Parts(6)) > -1
                        End If
                    Case eSISubs.SI_SpigotDiameter
                        If ActualControl = "CB" Then
                            Valid_SIOption = Array.IndexOf(SIOptions, Dim_Parts(9)) > -1
                        End If

                    Case eSISubs.SI_SpigotWidth
                        If ActualControl = "CBX" Then
                            Valid_SIOption = GenericExtensions.Between(Dim_Parts(7).ToDouble(), SIOptions(0).ToDouble(), SIOptions(SIOptions.GetUpperBound(0)).ToDouble())
                        End If

                        If ActualControl = "CB" Then
                            Valid_SIOption = Array.IndexOf(SIOptions, Dim_Parts(7)) > -1
                        End If
                    Case eSISubs.SI_SpigotDepth
                        If ActualControl = "CBX" Then
                            Valid_SIOption = GenericExtensions.Between(Dim_Parts(8).ToDouble(), SIOptions(0).ToDouble(), SIOptions(SIOptions.GetUpperBound(0)).ToDouble())
                        End If

                        If ActualControl = "CB" Then
                            Valid_SIOption = Array.IndexOf(SIOptions, Dim_Parts(8)) > -1
                        End If
                    ' Any other eSISubs value passes unchecked.
                    Case Else
                End Select

                ' Accumulates with And; the first False ends the loop, so ResultingOC keeps
                ' whatever the rows read so far set.
                Valid_SIOptions = Valid_SIOptions And Valid_SIOption
                If Valid_SIOptions = False Then
                    Exit For
                End If
            End If

        Next

        ' When all rows pass, any standard size picked up is cleared, so an empty return means the
        ' size is allowed.
        If Valid_SIOptions = True Then
            ResultingOC = String.Empty
        End If
        Return ResultingOC
    End Function

    ''' <summary>
    ''' Updates the parts of the Ordercode, depending on the Controls in the Option-Dialog
    ''' </summary>
    ''' <param name="g">The GroupBox in the Dialog that contains the Controls</param>
    ''' <param name="nPart">The Part of the Ordercode that should be changed</param>
    ''' <remarks>Best practice is to make a base class and overwrite this sub in the derivated class</remarks>
    Protected Overrides Sub UpdateOrderCode(ByVal g As GroupControl(), ByVal nPart As Interchange.eOrderCodePart, ByVal sender As Object)
        ' Series names compared with _Ordercode.Serie below; QL-WS is its own case, separate from
        ' QL-WS-RO.
        Const WE_E As String = "QL-WE-E"
        Const WE_O As String = "QL-WE-O"
        Const WE_RO As String = "QL-WE-RO"
        Const WE_RU As String = "QL-WE-RU"
        Const WH_RO As String = "QL-WH-RO"
        Const WH_RU As String = "QL-WH-RU"

        Const WFT_E As String = "QL-WFT-E"
        Const WFT_RO As String = "QL-WFT-RO"
        Const WF_E As String = "QL-WF-E"
        Const WF_RO As String = "QL-WF-RO"

        Const WFM_E As String = "QL-WFM-E"
        Const WR_RO As String = "QL-WR-RO"

        Const WS As String = "QL-WS"

        Const WS_RO As String = "QL-WS-RO"
        Const WQT_RO As String = "QL-WQT-RO"
        Const WV_RO As String = "QL-WV-RO"


        ' Suffix values that make the Suffix branch change the Material part.
        Const SPIGOT_SIZE = "P1"
        Const SPIGOT_MATERIALS = "A2"


        Dim Value As String = String.Empty
        ' One value per option group: slot 0 is the series, and slots 1 onwards follow the groups
        ' in ControlList order. A tenth group would index past the array.
        Dim Value2(9) As String
        Dim value4 As Boolean = True

        Dim x As String()

        'hier wird der übergebene controlname abgeprüft
        Dim n As Integer = g.GetUpperBound(0)
        Dim i As Integer

        Dim idxForValue2 As Integer

        Dim Tx As String()


        ' Slot 0 lets the fallback branch of the Serie case start from the current series.
        Value2(0) = _Ordercode.Serie

        idxForValue2 = 1
        ' idxForValue2 advances whenever the next control in tab order has another parent. All
        ' controls inside one group therefore write to the same slot, and a later qualifying
        ' control overwrites an earlier one.
        For Each c As Control In ControlList
            value4 = True
            ' Select Case on a True flag picks the first TypeOf test that holds.
            Select Case value4
                Case TypeOf c Is CheckEdit
                    'check- and radiobuttons
                    If CType(c, CheckEdit).Enabled AndAlso CType(c, CheckEdit).Checked And
                        Not c.Tag.ToString().StartsWith("c:") Then

                        ' Check edits whose Tag begins with "c:" are skipped; otherwise the text
                        ' before the first ";" of the Tag is the code written.
                        Value2(idxForValue2) = c.Tag.ToString().Split(";"c).GetValue(0).ToString()
                    End If
                Case TypeOf c Is RadioGroup
                    'radiobuttons
                    If CType(c, RadioGroup).Enabled Or Not DirectCast(DirectCast(c, RadioGroup).Parent, GroupControl).Enabled Then
                        ' In WinForms a control inside a disabled parent reports Enabled as False,
                        ' so the second test lets a group in a disabled frame still give its
                        ' value.
                        Value2(idxForValue2) = CType(c, RadioGroup).EditValue
                    End If
                Case TypeOf c Is ComboBoxEdit
                    'combobox
                    If Not DirectCast(c, ComboBoxEdit).SelectedItem Is Nothing Then
                        ' The selected item is used, not typed text, so a typed value not in the
                        ' list writes nothing here.
                        Value2(idxForValue2) = DirectCast(c, ComboBoxEdit).SelectedItem.ToString()
                    End If
            End Select

            ' Compares parents in tab order to find group boundaries; the slot index moves on
            ' after the last control of each group.
            If Not c.Parent Is GetNextControl(c, True).Parent Then
                idxForValue2 = idxForValue2 + 1
            End If

        Next

        ' Value holds the new text for the edited part; it is written back only in the final
        ' Select Case, and only when the rules there allow it.
        Select Case nPart

            'how to build an orderCode for given part

            Case Interchange.eOrderCodePart.Serie

                Select Case _Ordercode.Serie

                    ' Example: with "O" in slot 1 the result is "QL-WE-O-0", and with nothing
                    ' chosen it is "QL-WE-EO-0"; a "K" anywhere in Value2 makes the ending "-K".
                    Case WE_E 'x..x-o
                        If Not String.IsNullOrEmpty(Value2(1)) Then
                            Value = String.Format("QL-WE-{0}", Value2(1))
                        Else
                            Value = String.Format("QL-WE-EO")
                        End If

                        If Array.IndexOf(Value2, "K") > -1 Then
                            Value = Value & "-K"
                        Else
                            Value = Value & "-0"
                        End If

                    Case WH_RO, WH_RU '-RU 

                        ' Starts from the current series and swaps -RO and -RU by the chosen code;
                        ' if both appear, RO wins because it is applied second. Example:
                        ' "QL-WH-RO" with RU and M chosen and no K gives "QL-WH-RU-M-0".
                        Value = _Ordercode.Serie
                        If Array.IndexOf(Value2, "RU") > -1 Then Value = Value.Replace("-RO", "-RU")
                        If Array.IndexOf(Value2, "RO") > -1 Then Value = Value.Replace("-RU", "-RO")

                        If Array.IndexOf(Value2, "M") > -1 Then
                            Value = Value & "-M"
                        Else
                            Value = Value.Replace("-M", "")
                        End If

                        If Array.IndexOf(Value2, "K") > -1 Then
                            Value = Value & "-K"
                        Else
                            Value = Value & "-0"
                        End If

                    Case WE_RO, WF_RO, WR_RO, WV_RO

                        ' Slot 1 adds a trailing code and slot 2 replaces the third dash segment
                        ' of the series. Example: series "QL-WE-RO" with "M" in slot 1 and "RU" in
                        ' slot 2 splits to {"QL","WE","RO"}, becomes "QL-WE-RU-M", and then gets
                        ' the ending "-0".
                        If Not String.IsNullOrEmpty(Value2(1)) Then
                            If String.IsNullOrEmpty(Value2(2)) Then
                                Value = String.Format(_Ordercode.Serie & "-{0}", Value2(1))
                            Else
                                Tx = _Ordercode.Serie.Split(New Char() {"-"c})
                                Tx(2) = Value2(2)
                                Value = String.Format(String.Join("-", Tx) & "-{0}", Value2(1))
                            End If
                        Else
                            If String.IsNullOrEmpty(Value2(2)) Then
                                Value = _Ordercode.Serie
                            Else
                                Tx = _Ordercode.Serie.Split(New Char() {"-"c})
                                Tx(2) = Value2(2)
                                Value = String.Format(String.Join("-", Tx))
                            End If
                        End If

                        ' An empty slot 3 counts as "0", so the ending defaults to "-0" unless "K"
                        ' was chosen.
                        If String.IsNullOrEmpty(Value2(3)) Then
                            Value2(3) = "0"
                        End If

                        Select Case True
                            Case (String.IsNullOrEmpty(Value) And String.IsNullOrEmpty(Value2(1)))
                                Value = _Ordercode.Serie
                            Case (Value2(3) = "0")
                                Value &= "-0"
                            Case (Value2(3) = "K")
                                Value &= "-K"
                            Case Else
                                Stop
                        End Select

                    Case WE_RU '-RU 
                        ' QL-WE-RU and QL-WFT-RO get the slot-1 code appended but no "-0" or "-K"
                        ' ending.
                        If Not String.IsNullOrEmpty(Value2(1)) Then
                            Value = String.Format("QL-WE-RU-{0}", Value2(1))
                        Else
                            Value = "QL-WE-RU"
                        End If

                    Case WFT_RO
                        If Not String.IsNullOrEmpty(Value2(1)) Then
                            Value = String.Format("QL-WFT-RO-{0}", Value2(1))
                        Else
                            Value = "QL-WFT-RO"
                        End If

                    Case WS '-RO
                        ' QL-WS becomes QL-WS-RO plus the slot-1 code. Both branches below append
                        ' "-0" for a Nothing or "0" slot 3 and "-K" for "K", whether or not the
                        ' value ends in "M".
                        If Not String.IsNullOrEmpty(Value2(1)) Then
                            Value = String.Format("QL-WS-RO-{0}", Value2(1))
                        Else
                            Value = "QL-WS-RO"
                        End If

                        Select Case Value.EndsWith("M")
                            Case True
                                Select Case True
                                    Case (Value2(3) Is Nothing)
                                        Value &= "-0"
                                    Case (Value2(3) = "0")
                                        Value &= "-0"
                                    Case (Value2(3) = "K")
                                        Value &= "-K"
                                    Case Else
                                        Stop
                                End Select
                            Case False
                                Select Case True
                                    Case (Value2(3) Is Nothing)
                                        Value &= "-0"
                                    Case (Value2(3) = "0")
                                        Value &= "-0"
                                    Case (Value2(3) = "K")
                                        Value &= "-K"
                                    Case Else
                                        Stop
                                End Select
                        End Select

                    Case WQT_RO
                        ' Example: "A" in slot 1 and "B" in slot 2 give "QL-WQT-RO-A-B"; this
                        ' series gets no "-0" or "-K" ending.
                        If Not String.IsNullOrEmpty(Value2(2)) Then
                            Value = String.Format("QL-WQT-RO-{0}-{1}", Value2(1), Value2(2))
                        Else
                            Value = String.Format("QL-WQT-RO-{0}", Value2(1))
                        End If

                    Case WFM_E
                        ' Slot 2 replaces the E after "QL-WFM-", and slot 1 is appended. Example:
                        ' "M" and "RO" give "QL-WFM-RO-M", and slot 3 then adds "-0" or "-K".
                        If Not String.IsNullOrEmpty(Value2(1)) Then
                            If String.IsNullOrEmpty(Value2(2)) Then
                                Value = String.Format("QL-WFM-E-{0}", Value2(1))
                            Else
                                Value = String.Format("QL-WFM-{1}-{0}", Value2(1), Value2(2))
                            End If

                        Else
                            If Not String.IsNullOrEmpty(Value2(2)) Then
                                Value = String.Format("QL-WFM-{0}", Value2(2))
                            Else
                                Value = String.Format("QL-WFM-E")
                            End If
                        End If

                        Select Case True
                            Case (Value2(3) Is Nothing)
                                Value &= "-0"
                            Case (Value2(3) = "0")
                                Value &= "-0"
                            Case (Value2(3) = "K")
                                Value &= "-K"
                            Case Else
                                Stop
                        End Select

                    Case WF_E

                        ' Same rule as QL-WE-E: nothing chosen gives "QL-WF-EO", and any "K" in
                        ' Value2 gives the "-K" ending.
                        If Not String.IsNullOrEmpty(Value2(1)) Then
                            Value = String.Format("QL-WF-{0}", Value2(1))
                        Else
                            Value = "QL-WF-EO"
                        End If

                        If Array.IndexOf(Value2, "K") > -1 Then
                            Value = Value & "-K"
                        Else
                            Value = Value & "-0"
                        End If

                    Case Else
                        ' Any other series starts from Value2(0) and appends each non-empty slot
                        ' with "-". Slots "A", empty and "B" append "-A-B".
                        Value = Value2(0)
                        For i = 1 To Value2.GetUpperBound(0)
                            If Value2(i) IsNot Nothing AndAlso Value2(i).Length > 0 Then
                                Value = Value & "-" & Value2(i)
                            End If
                        Next
                End Select


            Case Interchange.eOrderCodePart.Size

                Try

                    ' Runs only with a sender, the combo whose change is being applied; without
                    ' one Value stays empty and the size is left alone.
                    If Not IsNothing(sender) Then

                        x = _Ordercode.Part(eOrderCodePart.Size).Split(New Char() {"-"c})
                        ' When the spigot type is NotAvailable, spigotItems is Nothing and only
                        ' the first segment is rebuilt.
                        Dim spigotAvailable As Boolean = CType(DisplacementFlowDiffuserOrdercode.SpigotType, UShortEnum) <> UShortEnum.NotAvailable

                        Dim sizeItems As String() = x(0).Split(New Char() {"x"c})
                        Dim spigotItems As String() = If(spigotAvailable = True, x(1).Split(New Char() {"x"c}), Nothing)
                        ' set values into the ordercode   
                        Select Case True

                            ' A change of the standard-size combo leaves the items as they are, so
                            ' Value is the current size rejoined.
                            Case (sender Is cmbOptions(cmbSize.Standard))

                            Case (sender Is cmbOptions(cmbSize.Width))

                                ' The width combo writes position 0. For QL-WQT-RO and QL-WV-RO
                                ' the depth mirrors it, so 600 gives "600xHx600".
                                sizeItems(SizeParts.Width) = cmbOptions(cmbSize.Width).Text
                                'Special Case for Ordercode QL-WQT-RO  or QL-WV-RO
                                If _Ordercode.Serie = WQT_RO OrElse _Ordercode.Serie = WV_RO Then
                                    sizeItems(SizeParts.Depth) = sizeItems(SizeParts.Width)
                                End If
                            Case (sender Is cmbOptions(cmbSize.Heigth))
                                sizeItems(SizeParts.Height) = cmbOptions(cmbSize.Heigth).Text

                            Case (sender Is cmbOptions(cmbSize.Depth))
                                ' The depth combo writes the body depth for most series. For
                                ' QL-WR-RO, QL-WV-RO and QL-WQT-RO it writes the first spigot
                                ' value, matching how SetOptions lays out their combos.
                                Select Case _Ordercode.Serie

                                    Case WE_E, WE_RO, WE_O, WF_E, WF_RO, WFM_E, WFT_E, WFT_RO, WH_RO, WS_RO
                                        sizeItems(SizeParts.Depth) = cmbOptions(cmbSize.Depth).Text

                                    Case WR_RO
                                        spigotItems(SpigotParts.SpigotCount_Width) = cmbOptions(cmbSize.Depth).Text
                                    Case WV_RO, WQT_RO
                                        spigotItems(SpigotParts.SpigotCount_Width) = cmbOptions(cmbSize.Depth).Text

                                End Select

                            Case (sender Is cmbOptions(cmbSize.SpigotCount_Width))

                                'Standard Spigot Width
                                Select Case _Ordercode.Serie

                                    ' Most series put this combo's value first in the spigot
                                    ' segment; QL-WR-RO, QL-WV-RO and QL-WQT-RO put it second,
                                    ' because their depth combo already fills the first.
                                    Case WE_E, WE_RO, WF_E, WF_RO, WFM_E, WFT_E, WFT_RO, WH_RO, WS_RO
                                        spigotItems(SpigotParts.SpigotCount_Width) = cmbOptions(cmbSize.SpigotCount_Width).Text

                                    Case WR_RO
                                        spigotItems(SpigotParts.SpigotDiameter_Depth) = cmbOptions(cmbSize.SpigotCount_Width).Text

                                    Case WV_RO, WQT_RO
                                        spigotItems(SpigotParts.SpigotDiameter_Depth) = cmbOptions(cmbSize.SpigotCount_Width).Text
                                End Select


                            Case (sender Is cmbOptions(cmbSize.SpigotDiameter_Depth))
                                Select Case _Ordercode.Serie

                                    ' Only the listed series take combo 5 into the spigot segment;
                                    ' for the others it writes nothing.
                                    Case WE_E, WE_RO, WF_E, WF_RO, WFM_E, WFT_E, WFT_RO, WH_RO, WS_RO
                                        spigotItems(SpigotParts.SpigotDiameter_Depth) = cmbOptions(cmbSize.SpigotDiameter_Depth).Text

                                End Select
                        End Select

                        ' Example: width set to 800 in "1000x1000x500-200x200" joins back to
                        ' "800x1000x500-200x200".
                        x(0) = String.Join("x", sizeItems)
                        If spigotAvailable = True Then x(1) = String.Join("x", spigotItems)
                        Value = String.Join("-", x)

                    End If
                Catch ex As Exception
                    Stop
                End Try


            Case Interchange.eOrderCodePart.Spigot
                Select Case _Ordercode.Serie
                    Case WS_RO, WH_RO, WV_RO
                        ' For these series the chosen text carries the code in its last
                        ' parentheses, so "Round (XY)" yields "XY"; other series take the text
                        ' whole.
                        Value = Value2(1).Substring(Value2(1).LastIndexOf("(") + 1, Value2(1).LastIndexOf(")") - Value2(1).LastIndexOf("(") - 1)
                    Case Else
                        Value = Value2(1)
                End Select


            Case Interchange.eOrderCodePart.Distribution
                Select Case _Ordercode.Serie
                    Case WS_RO, WR_RO, WFM_E, WF_E, WF_RO, WH_RO, WV_RO
                        ' Only the listed series produce a value; for the others Value stays
                        ' empty, and the final step then leaves the Distribution part unchanged.
                        Value = Value2(1).Substring(Value2(1).LastIndexOf("(") + 1, Value2(1).LastIndexOf(")") - Value2(1).LastIndexOf("(") - 1)
                End Select

            Case Interchange.eOrderCodePart.Finish
                Value = Value2(1)

            Case Interchange.eOrderCodePart.Damper
                Value = Value2(1)

            Case Interchange.eOrderCodePart.Suffix

                Value = Value2(1)

                ' A suffix of "P1" writes "RAL 9010" into Material only when Material has no "RAL"
                ' in it. "A2" writes the translated "Stainless steel", and "0" always resets
                ' Material to "RAL 9010"; any other suffix leaves Material alone.
                If Not Value = "0" Then
                    Select Case Value
                        Case SPIGOT_SIZE
                            If CStr(_Ordercode.Part(eOrderCodePart.Material)).IndexOf("RAL") = -1 Then
                                _Ordercode.Part(eOrderCodePart.Material) = "RAL 9010"
                            End If
                        Case SPIGOT_MATERIALS
                            _Ordercode.Part(eOrderCodePart.Material) = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Stainless steel")
                    End Select
                Else
                    _Ordercode.Part(eOrderCodePart.Material) = "RAL 9010"
                End If

            Case Else

        End Select

        ' Finish is written whenever Value is not Nothing, even if it is empty. Every other part
        ' keeps its old value when Value is empty, and underscores become dashes, so "A_B" is
        ' stored as "A-B".
        Select Case nPart
            Case Tools.Interchange.eOrderCodePart.Finish
                If Not Value Is Nothing Then
                    _Ordercode.Part(Tools.Interchange.eOrderCodePart.Finish) = Value
                End If
            Case Else
                If Not Value Is Nothing AndAlso Value.Length > 0 Then
                    _Ordercode.Part(nPart) = Value.Replace("_", "-")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Writes the text of the combo into the size part, then calls cmbOptions_SelectedIndexChanged
    ''' to rebuild the part and re-filter dependent combos; parts other than Size are ignored.
    ''' </summary>
    Protected Overrides Sub cmbOptions_Validated(sender As Object, e As System.EventArgs)
        Const WR_RO As String = "QL-WR-RO"
        Const WQT_RO As String = "QL-WQT-RO"
        Const WV_RO As String = "QL-WV-RO"

        Dim c As ComboBoxEdit = CType(sender, ComboBoxEdit)

        ' Text is used rather than the selected item, so a typed value is taken even when it is
        ' not in the list.
        Dim V As String = c.Text

        Select Case _Part
            Case eOrderCodePart.Size

                Dim Size As String()
                Dim spigotSize As String()
                Dim spigotAmount As String()

                Dim hasSpigotAmount As Boolean 'detect whether a spigot-size is present

                ' Segment 0 holds the body dimensions and segment 1, when a "-" is present, holds
                ' the spigot pair, as in ValidateDimension4QL.
                Size = _Ordercode.Part(eOrderCodePart.Size).Split(New Char() {"-"c})
                spigotSize = Size(0).Split(New Char() {"x"c})
                hasSpigotAmount = Size.GetUpperBound(0) > 0
                spigotAmount = If(hasSpigotAmount = True, Size(1).Split(New Char() {"x"c}), Nothing)

                ' set values into the ordercode   
                Select Case Array.IndexOf(cmbOptions, c)

                    ' Cases compare the combo's index in cmbOptions: Width+1 is 1, Height+1 is 2,
                    ' Depth+1 is 3, cmbSize.SpigotCount_Width is 4 and Depth+3 is 5.
                    Case SizeParts.Width + 1
                        Select Case _Ordercode.Serie
                            ' These two series keep depth equal to width, so one combo sets both
                            ' positions.
                            Case WQT_RO, WV_RO
                                spigotSize(SizeParts.Width) = V
                                spigotSize(SizeParts.Depth) = V
                            Case Else
                                spigotSize(SizeParts.Width) = V

                        End Select


                    Case SizeParts.Height + 1
                        spigotSize(SizeParts.Height) = V

                    Case SizeParts.Depth + 1
                        Select Case _Ordercode.Serie
                            ' Here the depth combo carries the first spigot value, matching the
                            ' layout in SetOptions.
                            Case WR_RO, WQT_RO, WV_RO
                                spigotAmount(SpigotParts.SpigotCount_Width) = V
                            Case Else
                                spigotSize(SizeParts.Depth) = V

                        End Select

                    Case cmbSize.SpigotCount_Width
                        Select Case _Ordercode.Serie
                            ' These series show the second spigot value in combo 4, because combo
                            ' 3 already holds the first.
                            Case WR_RO, WQT_RO, WV_RO
                                spigotAmount(SpigotParts.SpigotDiameter_Depth) = V
                            Case Else
                                spigotAmount(SpigotParts.SpigotCount_Width) = V
                        End Select


                    Case SizeParts.Depth + 3
                        Select Case _Ordercode.Serie
                            ' For QL-WR-RO and QL-WQT-RO, combo 5 writes nothing.
                            Case WR_RO, WQT_RO
                            Case Else
                                spigotAmount(SpigotParts.SpigotDiameter_Depth) = V
                        End Select

                    Case Else

                End Select

                'get the values from each combobox in win form and set spezial cases
                Size(0) = String.Join("x", spigotSize)
                ' The spigot segment is rejoined only when it existed, so a one-segment size stays
                ' one segment.
                If hasSpigotAmount = True Then Size(1) = String.Join("x", spigotAmount)
                _Ordercode.Part(eOrderCodePart.Size) = String.Join("-", Size)

                ' Shows the whole order code with the new size before the dependent combos are
                ' adjusted.
                lblOrdercode.Text = _Ordercode.ToString(eFormatOptions.ForDisplay_Full, False, eProductGroupType.Seriebased)

                ' Hands over to the selection handler, which rebuilds the part through
                ' UpdateOrderCode and narrows the related combos.
                cmbOptions_SelectedIndexChanged(sender, EventArgs.Empty)

            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Updates the GroupBox GrbOptions, depending on the actual choice of Part
    ''' </summary>
    ''' <remarks>Best practice is to make a base class and overwrite this sub in the derivated class</remarks>
    Protected Overrides Sub cmbOptions_SelectedIndexChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
        Const WE_RO As String = "QL-WE-RO"
        Const WF_RO As String = "QL-WF-RO"
        Const WFT_RO As String = "QL-WFT-RO"
        Const WH_RO As String = "QL-WH-RO"
        Const WR_RO As String = "QL-WR-RO"
        Const WQT_RO As String = "QL-WQT-RO"
        Const WV_RO As String = "QL-WV-RO"
        Const SERIE_WS_RO As String = "QL-WS-RO"
        ' A spigot part starting with this code marks the QL-WS-RO variant whose width and depth
        ' combos are locked below.
        Const PATTERN_CODE As String = "K"

        Dim Size() As String = Nothing
        Dim Spigot() As String = Nothing

        Dim idxSpigotDimensions As Integer = 0

        ' The part is rebuilt first, so the split below sees the new size.
        UpdateOrderCode(grbOptions, _Part, Sender)

        Select Case _Part
            Case Interchange.eOrderCodePart.Size
                Spigot = _Ordercode.Part(Tools.Interchange.eOrderCodePart.Size).Split(New Char() {"-"c})

                ' Counts the spigot values after the dash: 2 for "1000x1000x500-200x200" and 0
                ' without a dash. Zero skips every spigot-combo adjustment.
                idxSpigotDimensions = If(Spigot.Length > 1, Spigot(1).Split(New Char() {"x"c}).Length, 0)

                ' The sender's index in cmbOptions decides which combos depend on it; a sender not
                ' in the array gives -1 and matches no case.
                Select Case Array.IndexOf(cmbOptions, Sender)

                    Case cmbSize.Standard

                        If Not String.IsNullOrEmpty(CType(cmbOptions(cmbSize.Standard), TextEdit).Text) Then

                            ' Splitting on both "x" and "-" flattens the size:
                            ' "1000x1000x500-200x200" gives positions 0 to 4, so SizeParts.Width +
                            ' 3 and Height + 3 pick the spigot pair.
                            Size = CType(cmbOptions(cmbSize.Standard), TextEdit).Text.Split(New Char() {"x"c, "-"c})

                            Select Case _Ordercode.Serie
                                'Special Case for Ordercode QL-WQT-RO
                                Case WV_RO, WQT_RO
                                    ' Each combo is written only when its text differs. The width
                                    ' change also re-filters the spigot-count combo, whose options
                                    ' depend on width.
                                    If Not CType(cmbOptions(cmbSize.Width), TextEdit).Text = Size(SizeParts.Width) Then
                                        CType(cmbOptions(cmbSize.Width), TextEdit).Text = Size(SizeParts.Width)
                                        AdjustValues4ComboBoxes(cmbSize.SpigotCount_Width, cmbSize.Width)
                                    End If
                                    If Not CType(cmbOptions(cmbSize.Heigth), TextEdit).Text = Size(SizeParts.Height) Then
                                        CType(cmbOptions(cmbSize.Heigth), TextEdit).Text = Size(SizeParts.Height)
                                    End If


                                    ' Position 2 repeats the width and is skipped; position 3 goes
                                    ' to the depth combo and position 4 to combo 4.
                                    If Not CType(cmbOptions(cmbSize.Depth), TextEdit).Text = Size(SizeParts.Width + 3) Then
                                        CType(cmbOptions(cmbSize.Depth), TextEdit).Text = Size(SizeParts.Width + 3)
                                    End If

                                    If Not CType(cmbOptions(cmbSize.SpigotCount_Width), TextEdit).Text = Size(SizeParts.Height + 3) Then
                                        CType(cmbOptions(cmbSize.SpigotCount_Width), TextEdit).Text = Size(SizeParts.Height + 3)
                                    End If

                                Case WR_RO
                                    ' The size reads "DxH-AxB": position 2 goes to the depth combo
                                    ' and position 3 to combo 4.
                                    If Not CType(cmbOptions(cmbSize.Width), TextEdit).Text = Size(SizeParts.Width) Then
                                        CType(cmbOptions(cmbSize.Width), TextEdit).Text = Size(SizeParts.Width)
                                        AdjustValues4ComboBoxes(cmbSize.SpigotCount_Width, cmbSize.Width)
                                    End If

                                    If Not CType(cmbOptions(cmbSize.Heigth), TextEdit).Text = Size(SizeParts.Height) Then
                                        CType(cmbOptions(cmbSize.Heigth), TextEdit).Text = Size(SizeParts.Height)
                                    End If

                                    If Not CType(cmbOptions(cmbSize.Depth), TextEdit).Text = Size(SizeParts.Depth) Then
                                        CType(cmbOptions(cmbSize.Depth), TextEdit).Text = Size(SizeParts.Depth)
                                    End If

                                    If Not CType(cmbOptions(cmbSize.SpigotCount_Width), TextEdit).Text = Size(SizeParts.Width + 3) Then
                                        CType(cmbOptions(cmbSize.SpigotCount_Width), TextEdit).Text = Size(SizeParts.Width + 3)
                                    End If


                                Case Else
                                    ' A width change re-filters the depth combo and, when spigots
                                    ' are present, both spigot combos before the other fields are
                                    ' set from positions 1 to 4.
                                    If Not CType(cmbOptions(cmbSize.Width), TextEdit).Text = Size(SizeParts.Width) Then
                                        CType(cmbOptions(cmbSize.Width), TextEdit).Text = Size(SizeParts.Width)
                                        AdjustValues4ComboBoxes(cmbSize.Depth, cmbSize.Width)
                                        If idxSpigotDimensions > 0 Then
                                            AdjustValues4ComboBoxes(cmbSize.SpigotCount_Width, cmbSize.Width)
                                            AdjustValues4ComboBoxes(cmbSize.SpigotDiameter_Depth, cmbSize.Width)
                                        End If

                                    End If

                                    If Not CType(cmbOptions(cmbSize.Heigth), TextEdit).Text = Size(SizeParts.Height) Then
                                        CType(cmbOptions(cmbSize.Heigth), TextEdit).Text = Size(SizeParts.Height)
                                    End If

                                    If Not CType(cmbOptions(cmbSize.Depth), TextEdit).Text = Size(SizeParts.Depth) Then
                                        CType(cmbOptions(cmbSize.Depth), TextEdit).Text = Size(SizeParts.Depth)
                                        If idxSpigotDimensions > 0 Then
                                            AdjustValues4ComboBoxes(cmbSize.SpigotCount_Width, cmbSize.Depth)
                                            AdjustValues4ComboBoxes(cmbSize.SpigotDiameter_Depth, cmbSize.Depth)
                                        End If
                                    End If

                                    If idxSpigotDimensions > 0 Then

                                        ' Changing the spigot-count combo re-filters the
                                        ' spigot-diameter combo against depth before that combo is
                                        ' set from position 4.
                                        If Not CType(cmbOptions(cmbSize.SpigotCount_Width), TextEdit).Text = Size(SizeParts.Width + 3) Then
                                            CType(cmbOptions(cmbSize.SpigotCount_Width), TextEdit).Text = Size(SizeParts.Width + 3)
                                            AdjustValues4ComboBoxes(cmbSize.SpigotDiameter_Depth, cmbSize.Depth)

                                        End If

                                        If Not CType(cmbOptions(cmbSize.SpigotDiameter_Depth), TextEdit).Text = Size(SizeParts.Height + 3) Then
                                            CType(cmbOptions(cmbSize.SpigotDiameter_Depth), TextEdit).Text = Size(SizeParts.Height + 3)
                                            AdjustValues4ComboBoxes(cmbSize.SpigotDiameter_Depth, cmbSize.Depth)

                                        End If
                                    End If

                            End Select

                        End If

                    ' Width combo changed: the combos re-filtered depend on the series.
                    Case SizeParts.Width + 1
                        Select Case _Ordercode.Serie
                            Case WQT_RO, WV_RO, WR_RO
                                AdjustValues4ComboBoxes(cmbSize.SpigotCount_Width, cmbSize.Width)
                                If _Ordercode.Serie = WR_RO Then
                                    AdjustValues4ComboBoxes(cmbSize.Heigth, cmbSize.Width)
                                End If
                            Case WH_RO
                                AdjustValues4ComboBoxes(cmbSize.Depth, cmbSize.Width)
                                AdjustValues4ComboBoxes(cmbSize.SpigotDiameter_Depth, cmbSize.Width)
                            Case Else
                                ' QL-WE- and QL-WF- series narrow the height options by the chosen
                                ' width.
                                If _Ordercode.Serie.StartsWith("QL-WE-") OrElse _Ordercode.Serie.StartsWith("QL-WF-") Then
                                    AdjustValues4ComboBoxes(cmbSize.Heigth, cmbSize.Width)
                                End If


                                If idxSpigotDimensions > 0 Then
                                    ' Series with "-E" in the name re-filter only the spigot-count
                                    ' combo, and those with -RO or -RU re-filter both spigot
                                    ' combos; "-E" is tested first.
                                    If _Ordercode.Serie.Contains("-E") Then
                                        AdjustValues4ComboBoxes(cmbSize.SpigotCount_Width, cmbSize.Width)
                                    ElseIf _Ordercode.Serie.Contains("-RO") OrElse _Ordercode.Serie.Contains("-RU") Then
                                        AdjustValues4ComboBoxes(cmbSize.SpigotCount_Width, cmbSize.Width)
                                        AdjustValues4ComboBoxes(cmbSize.SpigotDiameter_Depth, cmbSize.Width)
                                    End If
                                End If
                        End Select
                        ' After any single-dimension change, the standard-size combo is reselected
                        ' to match the combos.
                        AdjustStandardSizeCombobox()

                    Case SizeParts.Height + 1
                        ' Height changes narrow the width options for the QL-WE- and QL-WF- series
                        ' only.
                        If _Ordercode.Serie.StartsWith("QL-WE-") OrElse _Ordercode.Serie.StartsWith("QL-WF-") Then
                            AdjustValues4ComboBoxes(cmbSize.Width, cmbSize.Heigth)
                        End If
                        AdjustStandardSizeCombobox()

                    Case SizeParts.Depth + 1
                        Select Case _Ordercode.Serie
                            ' These series have no free depth combo, so a change there re-filters
                            ' nothing before the standard size is reselected.
                            Case WV_RO, WQT_RO, WR_RO
                                'has no free depth combo
                            Case Else
                                If idxSpigotDimensions > 0 Then
                                    If _Ordercode.Serie.Contains("-E") Then
                                        AdjustValues4ComboBoxes(cmbSize.SpigotDiameter_Depth, cmbSize.Depth)
                                    ElseIf _Ordercode.Serie.Contains("-RO") OrElse _Ordercode.Serie.Contains("-RU") Then
                                        ' For -RO and -RU series the spigot combos are re-filtered
                                        ' with width as the source, even though depth changed.
                                        AdjustValues4ComboBoxes(cmbSize.SpigotCount_Width, cmbSize.Width)
                                        AdjustValues4ComboBoxes(cmbSize.SpigotDiameter_Depth, cmbSize.Width)
                                    End If
                                End If


                        End Select
                        AdjustStandardSizeCombobox()

                    Case cmbSize.SpigotCount_Width
                        Select Case _Ordercode.Serie
                            Case WE_RO, WF_RO, WFT_RO
                                ' For these three series the spigot-diameter options depend on the
                                ' spigot count.
                                AdjustValues4ComboBoxes(cmbSize.SpigotDiameter_Depth, cmbSize.SpigotCount_Width)
                        End Select
                        AdjustStandardSizeCombobox()

                    Case SizeParts.Depth + 3
                        Select Case _Ordercode.Serie
                            Case WE_RO, WF_RO
                                ' QL-WE-RO and QL-WF-RO also re-filter the spigot count when the
                                ' spigot diameter changes.
                                AdjustValues4ComboBoxes(cmbSize.SpigotCount_Width, cmbSize.SpigotDiameter_Depth)
                        End Select
                        AdjustStandardSizeCombobox()
                End Select

                'Adjust-Code for RoundDiffusers with pattern (-Q-WS-RO)
                If Not cmbOptions Is Nothing Then
                    Dim itemLimit As Integer
                    ' True only for QL-WS-RO with a spigot part starting with "K"; in that case
                    ' the width and depth combos are locked to their current value.
                    Dim PatternWithRound As Boolean = _Ordercode.Serie = SERIE_WS_RO AndAlso _Ordercode.Part(eOrderCodePart.Spigot).StartsWith(PATTERN_CODE)

                    ' Starts at 1, so the standard-size combo 0 keeps its own setup.
                    For x As Integer = 1 To cmbOptions.GetUpperBound(0)
                        If PatternWithRound Then
                            If x = cmbSize.Width OrElse x = cmbSize.Depth Then
                                CType(cmbOptions(x).Properties, DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit).TextEditStyle = TextEditStyles.HideTextEditor
                                If Not cmbOptions(x).SelectedItem Is Nothing Then
                                    Dim currentValue As String = cmbOptions(x).SelectedItem.ToString
                                    ' Reducing the items to the selected value keeps the selection
                                    ' while offering nothing else to choose.
                                    cmbOptions(x).Properties.Items.Clear()
                                    cmbOptions(x).Properties.Items.Add(currentValue)
                                End If
                                CType(cmbOptions(x).Properties, DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit).Buttons(0).Visible = False
                                CType(cmbOptions(x).Properties, RepositoryItemPopupBase).ShowDropDown = ShowDropDown.Never
                                cmbOptions(x).BackColor = SystemColors.Control
                                If Not LblRange(x) Is Nothing Then
                                    CType(LblRange(x), LabelControl).Text = ""
                                End If

                                ' Skips the range handling below, so the lock just set is not
                                ' undone.
                                Continue For
                            End If
                        End If


                        ' A combo with a real range stays editable and is re-filtered against
                        ' itself; otherwise typing is hidden and the range label is cleared.
                        If HasRealRange(x) = True Then
                            CType(cmbOptions(x).Properties, DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit).TextEditStyle = TextEditStyles.Standard
                            itemLimit = 0
                            AdjustValues4ComboBoxes(x, x)
                        Else
                            CType(cmbOptions(x).Properties, DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit).TextEditStyle = TextEditStyles.HideTextEditor
                            ' itemLimit sets when the drop-down locks: a ranged combo locks only
                            ' with no items, and a list-only combo locks with one item or fewer.
                            itemLimit = 1
                            If Not LblRange(x) Is Nothing Then
                                CType(LblRange(x), LabelControl).Text = ""
                            End If
                        End If

                        If cmbOptions(x).Properties.Items.Count <= itemLimit Then
                            CType(cmbOptions(x).Properties, DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit).Buttons(0).Visible = False
                            CType(cmbOptions(x).Properties, RepositoryItemPopupBase).ShowDropDown = ShowDropDown.Never

                            ' A grey background marks a combo that offers no choice, and window
                            ' colour marks one with choices.
                            cmbOptions(x).BackColor = SystemColors.Control

                        Else
                            CType(cmbOptions(x).Properties, DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit).Buttons(0).Visible = True
                            CType(cmbOptions(x).Properties, RepositoryItemPopupBase).ShowDropDown = ShowDropDown.SingleClick

                            cmbOptions(x).BackColor = SystemColors.Window

                        End If
                    Next x
                End If
        End Select

        ' Refreshes the displayed code for every part, not only Size.
        lblOrdercode.Text = _Ordercode.ToString(eFormatOptions.ForDisplay_Full, False, eProductGroupType.Seriebased)
    End Sub
    Protected Overrides Sub pbtHelp_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        ' The form's navigator is set, then help opens at the keyword index, searching for the
        ' translated title of this dialog's topic.
        _HelpProvider.SetHelpNavigator(Me, HelpNavigator.TableOfContents)
        Help.ShowHelp(Me, _HelpProvider.HelpNamespace, HelpNavigator.KeywordIndex, ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Order code displacement flowdiffuser"))
    End Sub


    ''' <summary>
    ''' Joins combos 1 to 5 in the series' size layout and selects the identical entry in the
    ''' standard combo. Example: 1000, 1000, 500, 200 and 200 give "1000x1000x500-200x200".
    ''' </summary>
    Private Sub AdjustStandardSizeCombobox()
        Const SERIE_WE_E As String = "QL-WE-E"
        Const SERIE_WE_O As String = "QL-WE-O"
        Const SERIE_WE_RO As String = "QL-WE-RO"
        Const SERIE_WF_E As String = "QL-WF-E"
        Const SERIE_WF_RO As String = "QL-WF-RO"
        Const SERIE_WFM_E As String = "QL-WFM-E"
        Const SERIE_WFT_E As String = "QL-WFT-E"
        Const SERIE_WFT_RO As String = "QL-WFT-RO"
        Const SERIE_WH_RO As String = "QL-WH-RO"
        Const SERIE_WS_RO As String = "QL-WS-RO"
        Const SERIE_WV_RO As String = "QL-WV-RO"
        Const SERIE_WQT_RO As String = "QL-WQT-RO"
        Const SERIE_WR_RO As String = "QL-WR-RO"

        Dim State As String = ""
        Dim Index As Integer


        Select Case _Ordercode.Serie
            Case SERIE_WE_E, SERIE_WE_RO, SERIE_WF_E, SERIE_WF_RO, SERIE_WFM_E, SERIE_WFT_E, SERIE_WFT_RO, SERIE_WH_RO, SERIE_WS_RO
                State = CType(cmbOptions(1), ComboBoxEdit).Text & "x" &
                        CType(cmbOptions(2), ComboBoxEdit).Text & "x" &
                        CType(cmbOptions(3), ComboBoxEdit).Text & "-" &
                        CType(cmbOptions(4), ComboBoxEdit).Text & "x" &
                        CType(cmbOptions(5), ComboBoxEdit).Text

            ' These series repeat combo 1 as the depth, so combos 3 and 4 form the spigot segment.
            Case SERIE_WV_RO, SERIE_WQT_RO
                State = CType(cmbOptions(1), ComboBoxEdit).Text & "x" &
                        CType(cmbOptions(2), ComboBoxEdit).Text & "x" &
                        CType(cmbOptions(1), ComboBoxEdit).Text & "-" &
                        CType(cmbOptions(3), ComboBoxEdit).Text & "x" &
                        CType(cmbOptions(4), ComboBoxEdit).Text


            ' Only four combos take part: "combo1xcombo2-combo3xcombo4".
            Case SERIE_WR_RO
                State = CType(cmbOptions(1), ComboBoxEdit).Text & "x" &
                        CType(cmbOptions(2), ComboBoxEdit).Text & "-" &
                        CType(cmbOptions(3), ComboBoxEdit).Text & "x" &
                        CType(cmbOptions(4), ComboBoxEdit).Text


            ' QL-WE-O has no spigot segment, so only the three body values are joined.
            Case SERIE_WE_O
                State = CType(cmbOptions(1), ComboBoxEdit).Text & "x" &
                        CType(cmbOptions(2), ComboBoxEdit).Text & "x" &
                        CType(cmbOptions(3), ComboBoxEdit).Text


            Case Else
                ' Other series build an empty text, which matches only an empty entry in the
                ' standard list.
                State = ""
        End Select

        ' IndexOf returns -1 when no entry equals the text, so SelectedIndex is then set to -1.
        Index = cmbOptions(0).Properties.Items.IndexOf(State)

        ' Assigning only on a difference avoids raising a selection change when nothing moved.
        If Not Index = cmbOptions(0).SelectedIndex Then
            cmbOptions(0).SelectedIndex = Index
        End If

    End Sub

    ''' <summary>
    ''' True while SetOptions fills the controls, so ControlOptions_click ignores the click and
    ''' check events that filling raises.
    ''' </summary>
    Private m_Loading As Boolean

    ''' <summary>
    ''' Radio groups and check boxes write the part at once; the size combos do it in
    ''' cmbOptions_SelectedIndexChanged and cmbOptions_Validated.
    ''' </summary>
    Protected Overrides Sub ControlOptions_click(Sender As Object, e As EventArgs)
        ' Returning while m_Loading is set keeps value changes made by SetOptions from rebuilding
        ' the part halfway through the fill.
        If m_Loading OrElse TypeOf Sender Is ComboBoxEdit Then Return
        UpdateOrderCode(grbOptions, _Part, Sender)
        lblOrdercode.Text = _Ordercode.ToString(eFormatOptions.ForDisplay_Full, False, eProductGroupType.Seriebased)
    End Sub

    ''' <summary>
    ''' Shows the current part in the controls: each radio group and check box takes the option
    ''' found among the part's fields, and the size combos take the size values in the layout
    ''' AdjustStandardSizeCombobox builds from them.
    ''' </summary>
    Protected Overrides Sub SetOptions()
        m_Loading = True
        ' Size is split on "x" and "-" into flat positions, and other parts on "-" alone. A serie
        ' part "QL-WE-RO-M-0" gives {"QL","WE","RO","M","0"}.
        Dim fields As String() = _Ordercode.Part(_Part).Split(If(_Part = eOrderCodePart.Size, New Char() {"x"c, "-"c}, New Char() {"-"c}))
        If rbtOptionsGroup2 IsNot Nothing Then
            For Each rb As RadioGroup In rbtOptionsGroup2
                For Each item As RadioGroupItem In rb.Properties.Items
                    ' A group takes the last of its items whose value appears among the fields,
                    ' since later matches overwrite earlier ones.
                    If Array.IndexOf(fields, CStr(item.Value)) > -1 Then rb.EditValue = item.Value
                Next
            Next
        End If
        If chkOptions IsNot Nothing Then
            For Each chk As CheckEdit In chkOptions
                ' Every check box is set or cleared: checked only when the code before ";" in its
                ' Tag is among the fields.
                chk.Checked = Array.IndexOf(fields, chk.Tag.ToString().Split(";"c)(0)) > -1
            Next
        End If
        If _Part = eOrderCodePart.Size AndAlso cmbOptions IsNot Nothing Then
            Dim slots As Integer()
            Select Case _Ordercode.Serie
                ' slots(i) gives the field shown in combo i+1. QL-WV-RO and QL-WQT-RO skip field
                ' 2, the repeated width, so "600x400x600-2x200" fills 600, 400, 2 and 200.
                Case "QL-WV-RO", "QL-WQT-RO" : slots = {0, 1, 3, 4}
                Case "QL-WR-RO" : slots = {0, 1, 2, 3}
                Case Else : slots = {0, 1, 2, 3, 4}
            End Select
            ' The standard combo shows the whole size text, which AdjustStandardSizeCombobox later
            ' compares with its items.
            cmbOptions(cmbSize.Standard).Text = _Ordercode.Part(_Part)
            For i As Integer = 0 To slots.GetUpperBound(0)
                ' The bounds checks let a shorter size, or fewer combos, fill only what exists.
                If i + 1 <= cmbOptions.GetUpperBound(0) AndAlso slots(i) <= fields.GetUpperBound(0) Then cmbOptions(i + 1).Text = fields(slots(i))
            Next
        End If
        m_Loading = False
    End Sub

    ''' <summary>
    ''' Rebuilds the items of the size combo at target from its option row, keeping the options
    ''' whose restriction holds for the order code after the combo at source changed. A value that
    ''' no longer fits is replaced by the first one left.
    ''' </summary>
    Private Sub AdjustValues4ComboBoxes(target As Integer, source As Integer)
        If cmbOptions Is Nothing OrElse target > cmbOptions.GetUpperBound(0) Then Return
        ' Only rows with a combo-type control are kept, in order; the code pairs row target with
        ' combo target, so their order must match cmbOptions.
        Dim rows = _ocOptions.Where(Function(r) {"CB", "CBX", "CB1", "CBT"}.Contains(r.Control.ToString().Trim())).ToArray()
        If target > rows.GetUpperBound(0) Then Return
        ' Concatenating String.Empty turns Nothing into "", so Split gives one empty entry instead
        ' of throwing.
        Dim options As String() = (rows(target).Options & String.Empty).Split(";"c)
        Dim restrictions As String() = (rows(target).Restriction & String.Empty).Split(";"c)
        ' A restriction list whose count differs from the options is replaced by one empty
        ' restriction per option, keeping the two lists aligned.
        If restrictions.Length <> options.Length Then restrictions = options.Select(Function(o) String.Empty).ToArray()
        ' RestrictionPart falls back to the name of cSerie, and "..." in Range becomes the single
        ' ellipsis character before the items are built.
        Dim items As String() = GetDataForComboBoxEdit(options, {String.Empty}, restrictions, If(rows(target).RestrictionPart, eOrderCodePart.cSerie.ToString()), (rows(target).Range & String.Empty).Replace("...", "…"))
        Dim combo As ComboBoxEdit = cmbOptions(target)
        ' No items, or the same items already present, leaves the combo, its label and its text
        ' untouched.
        If items.Length = 0 OrElse ArraysAreEqual(items, combo.Properties.Items) Then Return
        combo.Properties.Items.Clear()
        combo.Properties.Items.AddRange(items)
        AdjustRangeLabel(combo, LblRange(target), items)
        Dim value As Integer
        ' A text that is not an integer, such as "12.5" or an empty one, or one that IsInRange
        ' rejects, is replaced by the first item left.
        If Not Integer.TryParse(combo.Text, value) OrElse Not IsInRange(value, combo, items) Then combo.Text = items(0)
    End Sub

    ''' <summary>
    ''' A size that the series' "SI" rows do not allow keeps the dialog open: the message names
    ''' the standard size, which is then set.
    ''' </summary>
    Protected Overrides Sub frmOptions_FormClosing(sender As Object, e As FormClosingEventArgs)
        ' Only an OK close of the size dialog is checked; every other close goes through
        ' unchanged.
        If DialogResult <> DialogResult.OK OrElse _Part <> eOrderCodePart.Size Then Return
        Dim standardSize As String = ValidateDimension4QL()
        ' An empty result means either every SI row passed or no standard size was read before the
        ' check stopped; the close then proceeds.
        If String.IsNullOrEmpty(standardSize) Then Return
        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        XtraMessageBox.Show(String.Format(translator.Translate("The selected size is not available. The standard size {0} is set."), standardSize), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        _Ordercode.Part(eOrderCodePart.Size) = standardSize
        ' SetOptions reloads the controls from the replaced size before the label is refreshed.
        SetOptions()
        lblOrdercode.Text = _Ordercode.ToString(eFormatOptions.ForDisplay_Full, False, eProductGroupType.Seriebased)
        ' Cancelling keeps the dialog open, so the corrected size is seen before the dialog can be
        ' closed again.
        e.Cancel = True
    End Sub
End Class
