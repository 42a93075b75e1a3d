' Erstellt am 05.01.2017 mit VB2013
' Hilfmittel für den automatischen Test im Bereich Desktop App
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Services
Imports System.Windows
Imports System.Windows.Forms
Imports DevExpress
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Core.Forms
Imports CommonServiceLocator

''' <summary>
''' Drives the running desktop application through its own user interface, adding a chosen set of
''' product series and room wizards to the current project as test steps. TestSeries asks for a
''' range of step numbers or a search term and maps each number to an entry of a fixed series list.
''' For each non-empty entry it runs one of four wizard routines or calls ConfigureAndStore, which
''' selects the series in the product tree, optionally fills in fields and then adds a position. All
''' helpers reach controls by name through the open main form, and feed input either by setting
''' values directly or by queuing keystrokes with SendKeys, with DoEvents letting the message loop
''' handle them before the next action. Timings and results are appended to the project's remarks,
''' which are saved at the end.
''' </summary>
Friend Class MainTestAutomat

    ''' <summary>
    ''' Used only for the start message of each series step in ConfigureAndStore.
    ''' </summary>
    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(MainTestAutomat).FullName)
    Private Shared ReadOnly LogType As String = "MainTestAutomat"

    Private ReadOnly Property _MainForm As MainForm
        Get
            ' Looked up anew on each access from the open forms; SingleOrDefault gives Nothing
            ' when no main form is open and throws if more than one is. Every helper below works
            ' through this form.
            Return System.Windows.Forms.Application.OpenForms.OfType(Of MainForm)().SingleOrDefault()
        End Get
    End Property
    Public Sub TestSeries()
        ' Liste einer Serie, einzeln hinzufügen und konfigurieren für den Function Test
        Dim serie As String = String.Empty
        ' Both services come from the service locator, so it must be set up before this runs.
        Dim projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)
        Dim notificationService As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)
        ' The project open at start; the title change and all remarks go to this object.
        Dim currentProject As Model.Projects.ProjectItem = projectService.GetProjectItem
        Dim testfallFrom As Integer = 0
        Dim testfallTo As Integer = 0
        Dim i As Integer
        Dim nsMin As Integer
        Dim timeStart As DateTime
        ' Start of the whole run; the Finally block measures total seconds from here.
        timeStart = Now()
        Dim timeGesamt As DateTime
        Dim timeStart1 As DateTime
        Dim timeStop1 As DateTime
        ' The leading separator makes index 0 empty, so each step number equals its position in
        ' the array; for example 10 is ADD and 19 is DLQL. Runs of separators leave empty entries,
        ' which the loop skips.
        Dim serienList As String() = Split(
            ";DR30;DID600B-L;F370;FK-EU;TVR-Vari;CAK;TVR-Lab;TVRK-Lab;TVLK-Vari;ADD;XARTO;WD;W;KS;VSD50;ASL;AWT;DUK;DLQL;PKV;DID300B;IDH;QLI;BID;;;;;;ACF;ACFC;ACFI;DFF;DFH;FHD;PFC;PFG;PFN;PFS;MFC;MFCA;MFE;MFI;MFP;MFPCR;TFC;;;;FK-EU;FKS-EU;FKRS-EU;;;;;;;FKS-EU;TVR-Easy;LVC-Vari;TVR-Vari;RN;VFR-Vari;VME-Vari;AK;TVLK-Vari;ZL-Lab;RN-Ex;MSA;XSA;MKA;XKA;RKA;CF;CS;;;CAK;TVR-Lab;TVRK-Lab;TVLK-Lab;TVJ-Lab;TVZ-Lab;VMLK-Lab;BE-Lab;EW-Lab;SE-Lab;UE-Lab;_Ass90;_Ass91;_Ass92;_Ass93;;;;;;;;;;;;;;;;;ADD;ADLR;AF;AH;AIRNAMIC;AK-Ex-Vari;AKK-Vari;AK-Vari;ASL;AT;AWT;BE-Lab;BID;CA;CAK;CB;CF;CS;DCS;DID300B;DID312;DID600B-L;DID604;DID632;DID-E;DID-R;DLQ;DLQL;DR30;DUK;EN;EN-Ex;EW-Lab;F210;F220;F240;F242;F250;F270;F340;F341;F344;F345;F352;F353;F360;F370;F383;F620;F622;F624;F631;F64;F650;F654;F655;F656;F659;F66;F670;F725;F726;F728;F729;F736;F737;F739;F743;F744;F745;F746;F748;F749;F756c;F756i;F756p;F757c;F757i;F757p;F759c;F759e;F759i;F759p;F760c;F760i;F760k;F767i;F768;F769;F770;F771;F779i;F780c;F780e;F780i;F780p;F781c;F781e;F781i;F781p;F782c;F782i;F782p;F782r;F783r;F784r;F7xx;FD;FDE;FK-EU;FKR-EU;FKRS-EU;FKS-EU;HCF;HKS;IDH;KF-Lab;KS;LVC-Vari;MKA;MSA;PASS;PCD;PKV;QL-BE-RO;QLI;QL-WE-E;QL-WE-O;QL-WE-RO;QL-WF-E;QL-WFM-E;QL-WF-RO;QL-WFT-E;QL-WFT-RO;QL-WH-RO;QL-WQT-RO;QL-WR-RO;QL-WS-RO;QL-WV-RO;RA;RFD;RKA;RN;RN-Ex;SB;SE-Lab;SL;TAM-Lab;TA-Silenzio;TDF;TDV;TR;TRS;TVA-Easy;TVA-Lab;TVA-Vari;TVJ-Easy;TVJ-Lab;TVJ-Vari;TVLK-Lab;TVLK-Vari;TVR-Easy;TVR-Ex-Vari;TVRK-Lab;TVRK-Vari;TVR-Lab;TVR-Vari;TVT-Easy;TVT-Lab;TVT-Vari;TVZ-Easy;TVZ-Lab;TVZ-Vari;TZ-Silenzio;UE-Lab;VAT;VD;VDL;VDR;VDW;VFC;VFL;VFR-Vari;VME-Vari;VMLK-Lab;VMR-Vari;VSD15;VSD35;VSD50;W;WD;XARTO;XKA;XSA;ZB-Lab;ZL-Lab", ";", , )
        Dim suchStr As String
        Try
            Dim alleSerien As String
            ' Menu text for the input box; it reads fixed indices up to 100, so the list must keep
            ' at least 101 entries.
            alleSerien = " 1-7 Alle Produktgruppen " + serienList(1) + ".." + serienList(7) + vbCrLf _
                + " 10-19 Luftdurchlässe " + serienList(10) + ".." + serienList(19) + vbCrLf _
                + " 20-29 Luft-Wasser-Systeme " + serienList(20) + ".." + serienList(29) + vbCrLf _
                + " 30-49 Filter " + serienList(30) + ".." + serienList(49) + vbCrLf _
                + " 50-59 Brandschutzklappen " + serienList(50) + ".." + serienList(59) + vbCrLf _
                + " 60-69 Vol.-Regelgeräte " + serienList(60) + ".." + serienList(69) + vbCrLf _
                + " 70-79 Schalldämpfer " + serienList(70) + ".." + serienList(79) + vbCrLf _
                + " 80-89 LabControl " + serienList(80) + ".." + serienList(89) + vbCrLf _
                + " 90 Ass. LuftWasser " + vbCrLf _
                + " 91 Ass. Luftdurchlässe " + vbCrLf _
                + " 92 Ass. Schalldämpfer " + vbCrLf _
                + " 93 Ass. LabControl " + vbCrLf _
                + " Ab 100-" + UBound(serienList).ToString + " Alle Serien " + serienList(100) + ".." + serienList(UBound(serienList)) + vbCrLf _
                + " oder Suchbegriff z.B. '-Lab' angeben"
            ' Default answer offered in the input box.
            suchStr = "10-93"
            suchStr = InputBox("Welche Testschritte sollen ausgeführt werden? " + vbCrLf + alleSerien, "Automatischer Test V3.3", suchStr, -1, -1)
            ' An empty answer, which InputBox also returns on Cancel, skips all steps, but the
            ' Finally block still writes a summary and saves.
            If suchStr = "" Then
                'Abbruch
            Else
                Dim pos As Integer
                Dim id As String = ""
                ' Worked: in '10-19' the dash is at 3 and Left gives '10', so steps 10 to 19 run.
                ' In '-Lab' the dash is at 1 and Left gives an empty string, which is not numeric,
                ' so the text becomes a search term. A non-numeric part after the dash, such as
                ' '10-x', makes CInt throw, and the Catch reports it.
                pos = InStr(suchStr, "-")
                If pos > 0 AndAlso IsNumeric(Left(suchStr, pos - 1)) Then
                    testfallFrom = CInt(Left(suchStr, pos - 1))
                    testfallTo = CInt(Mid(suchStr, pos + 1))
                Else
                    ' A lone number runs just that step. Any other text, once confirmed, searches
                    ' the entries from 100 to the end for that substring. If the question is
                    ' cancelled, testfallFrom stays 0 and no step runs.
                    If IsNumeric(suchStr) Then
                        testfallFrom = CInt(suchStr)
                        testfallTo = testfallFrom
                    ElseIf MsgBox("Alle Serien mit '" & suchStr & "' automatisch hinzufügen", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Automatischer Test V3.3") = MsgBoxResult.Ok Then
                        id = suchStr
                        testfallFrom = 100
                        testfallTo = UBound(serienList)
                    End If
                End If
                'Projekttitel und Bemerkungen aktualisieren
                currentProject.Title = "Test_" + Now.ToString("yyyyMMdd_HHmm") + "_TF" + suchStr
                ' The title built on the line above from the current time and the answer is
                ' published so other parts of the UI can pick up the change. The selection is then
                ' written to the remarks and saved before any step runs.
                notificationService.Publish(Of ProjectTitleChangedMessage)(New ProjectTitleChangedMessage(currentProject.Title))
                currentProject.Remarks += "Automatischer Test V3.3" + vbCrLf + Now.ToString("dddd HH:mm:ss dd/MM/yyyy") + vbCrLf + "Auswahl Testschritte:" + suchStr
                projectService.SaveProject()
                ' Only a positive start runs the loop. An end beyond the list is clamped to its
                ' last index, and an end below the start runs nothing.
                If testfallFrom > 0 Then
                    If testfallTo > UBound(serienList) Then
                        testfallTo = UBound(serienList)
                    End If
                    For i = testfallFrom To testfallTo
                        Dim serieTitel As String
                        serieTitel = serienList(i)
                        serie = serieTitel
                        ' Empty entries are skipped; with a search term only entries containing it
                        ' run, so '-Lab' picks every series whose key includes '-Lab'.
                        If serieTitel <> "" And (id = "" Or InStr(serieTitel, id) > 0) Then
                            timeStart1 = Now()
                            ' The four wizard entries are recognised by name wherever they sit in
                            ' the list; their label is replaced with a readable name for the
                            ' remarks.
                            If serieTitel = "_Ass90" Then
                                TestRaumAssistentLws(i)
                                serieTitel = "Raum-Assistent LWS"
                            ElseIf serieTitel = "_Ass91" Then
                                TestRaumAssistentLuftdurchlaesse(i)
                                serieTitel = "Raum-Assistent Luftdurchlaesse"
                            ElseIf serieTitel = "_Ass92" Then
                                TestRaumAssistentSchalldaempfer(i)
                                serieTitel = "Raum-Assistent Schalldaempfer"
                            ElseIf serieTitel = "_Ass93" Then
                                TestRaumAssistentLabControl(i)
                                serieTitel = "Raum-Assistent LabControl"
                            Else
                                ' All other names go through ConfigureAndStore with the step
                                ' number, which decides whether extra settings apply.
                                ConfigureAndStore(serieTitel, i)
                            End If
                            timeStop1 = Now()
                            ' Each executed step adds one line with the clock time, its duration
                            ' in milliseconds formatted with group separators, its number and its
                            ' label.
                            currentProject.Remarks += vbCrLf & Now.ToString("HH:mm:ss ") & Format((timeStop1 - timeStart1).TotalMilliseconds, "0,0") & " ms  TF" & CType(i, String) & " " & serieTitel
                            ' Counts only steps actually executed, for the summary.
                            nsMin += 1
                        End If
                    Next
                End If
            End If
            ' Leaves early, but the Finally block still runs.
            Exit Sub
        Catch ex As Exception
            ' Any exception from a step, including failed control lookups in the helpers, ends the
            ' whole run; the last series name shows where it stopped.
            currentProject.Remarks += vbCrLf + "Fehler bei Ausführung: " + serie + vbCrLf + ex.Message
            MsgBox("Fehler bei Ausführung: " + serie + vbCrLf + ex.Message, MsgBoxStyle.Critical, "Automatischer Test V3.3")
        Finally
            ' Runs on success, cancel and error alike. It appends the step count and whole seconds
            ' elapsed, saves the project again, focuses the first project tree node and shows the
            ' same summary in the status bar.
            timeGesamt = Now()
            currentProject.Remarks += vbCrLf + "Test-Ausführung mit " + CStr(nsMin) + " Testschritten in " + Format(DateDiff(DateInterval.Second, timeStart, timeGesamt, FirstDayOfWeek.Monday, FirstWeekOfYear.FirstFullWeek), "0") + " Sek beendet!" + vbCrLf + vbCrLf
            projectService.SaveProject()
            ' Needs the main form and a project tree with at least one node.
            _MainForm.tvwProject.FocusedNode = _MainForm.tvwProject.TreeList.Nodes.FirstNode
            SetStatusBar("Test-Ausführung mit " + CStr(nsMin) + " Testschritten in " + Format(DateDiff(DateInterval.Second, timeStart, timeGesamt, FirstDayOfWeek.Monday, FirstWeekOfYear.FirstFullWeek), "0") + " Sek beendet!")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the air-water room wizard and switches its tab control to the page at child position
    ''' 3. It then adds a position with the wizard's add button and types the step number and a
    ''' fixed label at the end of the focused text, finishing with Enter.
    ''' </summary>
    Private Sub TestRaumAssistentLws(ByVal testfallNr As Integer)
        _MainForm.OpenWizard("AirWaterSystems", "Raumassistent Luft-Wasser-Systeme", Nothing)
        ' Find searches all nested controls; taking element 0 of an empty result throws, so only a
        ' control of another type reaches the Nothing check.
        Dim tabControl As XtraTab.XtraTabControl = TryCast(_MainForm.PanelContainer.Controls.Find("tabControl", True)(0), XtraTab.XtraTabControl)
        If Not IsNothing(tabControl) Then
            tabControl.SelectedTabPage = tabControl.Controls(3)
            ' DoEvents lets the tab switch, and later the queued keystrokes, be processed before
            ' the next action.
            System.Windows.Forms.Application.DoEvents()
            ActivateWizzardAddButton()
            System.Windows.Forms.Application.DoEvents()
            ' SendKeys queues keystrokes to the active window, and {END} moves to the end of the
            ' existing text so the label is appended. For example, step 90 types ' TF90
            ' Test_RaumAssistent_LWS' and Enter.
            SendKeys.Send("{END} TF" & CType(testfallNr, String) & " Test_RaumAssistent_LWS{ENTER}")
            System.Windows.Forms.Application.DoEvents()
        End If

    End Sub
    ''' <summary>
    ''' Same sequence as the air-water wizard, applied to the air diffuser wizard with its own
    ''' label.
    ''' </summary>
    Private Sub TestRaumAssistentLuftdurchlaesse(ByVal testfallNr As Integer)
        _MainForm.OpenWizard("AirDiffusers", "Raumassistent Luftdurchlässe", Nothing)
        Dim tabControl As XtraTab.XtraTabControl = TryCast(_MainForm.PanelContainer.Controls.Find("tabControl", True)(0), XtraTab.XtraTabControl)
        If Not IsNothing(tabControl) Then
            tabControl.SelectedTabPage = tabControl.Controls(3)
            System.Windows.Forms.Application.DoEvents()
            ActivateWizzardAddButton()
            System.Windows.Forms.Application.DoEvents()
            SendKeys.Send("{END} TF" & CType(testfallNr, String) & " Test_RaumAssistent_Luftdurchlaesse{ENTER}")
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' No tab switch here: after opening the silencer wizard it adds a position straight away and
    ''' types the label.
    ''' </summary>
    Private Sub TestRaumAssistentSchalldaempfer(ByVal testfallNr As Integer)
        _MainForm.OpenWizard("Silencers", "Assistent Schalldämpfer", Nothing)
        System.Windows.Forms.Application.DoEvents()
        ActivateWizzardAddButton()
        System.Windows.Forms.Application.DoEvents()
        SendKeys.Send("{END} TF" & CType(testfallNr, String) & " Test_RaumAssistent_Schalldaempfer{ENTER}")
        System.Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Fills a room in the lab wizard before adding: a short description, a room size of 40 and a
    ''' planned exhaust/supply value of 25000 / 90, about 277.78. Each field is focused before it is
    ''' set.
    ''' </summary>
    Private Sub TestRaumAssistentLabControl(ByVal testfallNr As Integer)
        _MainForm.OpenWizard("LabControl", "Raumassistent LABCONTROL", Nothing)
        System.Windows.Forms.Application.DoEvents()
        Dim containerCtrl As Control = _MainForm.Controls.Find("RoomsPanel1", True)(0)
        If Not IsNothing(containerCtrl) Then
            ' These TryCast results are used without a Nothing check, so all three fields must
            ' exist with these types inside the rooms panel.
            Dim txeShortDescription As XtraEditors.TextEdit = TryCast(containerCtrl.Controls.Find("txeShortDescription", True)(0), XtraEditors.TextEdit)
            txeShortDescription.Focus()
            txeShortDescription.Text = "Raum1 "
            Dim inpRoomSize As CYSADEX.Core.Forms.InputControl = TryCast(containerCtrl.Controls.Find("inpRoomSize", True)(0), CYSADEX.Core.Forms.InputControl)
            inpRoomSize.Focus()
            inpRoomSize.InternalValue = 40
            Dim inpPlannedExhaustSupply As CYSADEX.Core.Forms.InputControl = TryCast(containerCtrl.Controls.Find("inpPlannedExhaustSupply", True)(0), CYSADEX.Core.Forms.InputControl)
            inpPlannedExhaustSupply.Focus()
            inpPlannedExhaustSupply.InternalValue = 25000 / 90

            System.Windows.Forms.Application.DoEvents()
            ActivateWizzardAddButton()
            System.Windows.Forms.Application.DoEvents()
            SendKeys.Send("{END} TF" & CType(testfallNr, String) & " Test_RaumAssistent_LabControl{ENTER}")
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub


    ''' <summary>
    ''' Presses the add-position button of the product layout by focusing it and sending Enter, so
    ''' the button reacts as to a key press rather than a direct call.
    ''' </summary>
    Private Sub ActivateLayoutAddButton()
        Dim buttonBar As ActionButtons = TryCast(_MainForm.PanelContainer.Controls.Find("actionButtons", True)(0), ActionButtons)
        If Not IsNothing(buttonBar) Then
            buttonBar.Controls.Find("AddNewPositionButton", True)(0).Focus()
            SendKeys.Send("{ENTER}")
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Same as ActivateLayoutAddButton, but it looks for the wizard's button bar, which has a
    ''' different control name.
    ''' </summary>
    Private Sub ActivateWizzardAddButton()
        Dim buttonBar As ActionButtons = TryCast(_MainForm.PanelContainer.Controls.Find("frmactionButtons", True)(0), ActionButtons)
        If Not IsNothing(buttonBar) Then
            buttonBar.Controls.Find("AddNewPositionButton", True)(0).Focus()
            SendKeys.Send("{ENTER}")
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Selects the series in the product tree by its key and applies series-specific settings for
    ''' steps below 100. It then adds a position named 'TF&lt;number&gt; &lt;series and
    ''' settings&gt;'. If no tree node has that key, nothing is added and no message appears.
    ''' </summary>
    Private Sub ConfigureAndStore(ByVal serie As String, ByVal testfallNr As Integer)
        Dim tvwProduct As CYSADEX.Core.Forms.ExplorerTree = _MainForm.tvwProduct.tvwProduct
        Dim nodeFilter As DevExpress.XtraTreeList.Nodes.TreeListNode = tvwProduct.FindNodeByKeyID(serie)
        System.Windows.Forms.Application.DoEvents()
        ' Status and log show the step before the tree is searched, so a hang or error can be
        ' traced to its series.
        SetStatusBar("TF=" & CType(testfallNr, String) & " Serie=" & serie)
        Log.Info("Starting Test {0} for series {1}", testfallNr, serie)
        If Not IsNothing(nodeFilter) Then
            tvwProduct.FocusedNode = nodeFilter
            System.Windows.Forms.Application.DoEvents()
            SetStatusBar("TF=" & CType(testfallNr, String) & " Serie=" & serie)
            ' Steps from 100 up add every series with its default settings; only steps below 100
            ' get extra input. The appended text records what was set, so ADD becomes 'ADD
            ' V1=210'.
            If testfallNr < 100 Then

                If serie = "ADD" Then
                    PnlInputVolumeFlowSetVolumeFlow(210)
                    serie += " V1=210"
                ElseIf serie = "DID300B" Then
                ElseIf serie = "F340" Then
                    InputFieldSetField("_InputVolumeFlow", 5000)
                    serie += " V=5000"
                ElseIf {"MFP"}.Contains(serie) Then
                    PnlInputVolumeFlowSetVolumeFlow(65)
                    serie += " und V=65"
                ElseIf serie = "MSA" Then
                    ' The calculate button is pressed first, then the volume flow is set to 5000.
                    SimpleButtonClick("cmdCalculateNew")
                    InputControlSetField("InputVolumeFlow", 5000)
                    serie += " V=5000"
                ElseIf serie = "DLQL" Then
                    ' Opens the first child button of the accessory control and moves down three
                    ' entries before confirming.
                    SimpleButtonClick("accessoryControl", 0, "{DOWN 3}")
                    PnlInputVolumeFlowSetVolumeFlow(65)
                    serie += " mit 3 Abdeckblechen und V=65"
                ElseIf serie = "TVR-Lab" Then
                    ' Picks the row whose first two columns read exactly these texts in the
                    ' selection grid.
                    ActivateLabControlTabelle("TVR+CS 050/x1000", "400")
                    serie += " 400 mit Schalldämpfer CS"
                ElseIf serie = "TVRK-Lab" Then
                    ActivateLabControlTabelle("TVRK+CAK /x1500", "400")
                    serie += " 400 mit Schalldämpfer CAK /x1500"
                ElseIf serie = "TVLK-Lab" Then
                    InputControlSetField("_InputVolumeFlow1", 300)
                    serie += " V1=300"
                ElseIf serie = "TVJ-Lab" Then
                    ' Uses the order-code button at tab index 0, then sends a space and Down
                    ' before Enter.
                    LabControlOcButton(0, " ;{DOWN}")
                    serie += " mit Dämmschale"
                ElseIf serie = "TVT-Lab" Then
                    ActivateLabControlTabelle("TVT+TX", "400x200")
                    serie += " 400x200 mit Schalldämpfer TX"
                ElseIf serie = "TVA-Lab" Then
                    ActivateLabControlTabelle("TVA+TS", "200")
                    serie += " 200 mit Schalldämpfer TS"
                ElseIf serie = "TVZ-Lab" Then
                    ActivateLabControlTabelle("TVZ+TS", "160")
                    serie += " 160 mit Schalldämpfer TS"
                ElseIf serie = "VMLK-Lab" Then
                    LabControlOcButton(2, "{DOWN 3}")
                    serie += " mit 250-D16 (Venturidüse)"

                ElseIf serie = "TVJ-Vari" Then
                    ActivateLabControlTabelle("TVJ+TX", "600x200")
                    serie += " 600x200 mit Schalldämpfer TX"
                ElseIf serie = "TVT-Vari" Then
                    ActivateLabControlTabelle("TVT+TX", "500x500")
                    serie += " 500x500 mit Schalldämpfer TX"
                ElseIf serie = "TVLK-Vari" Then
                    ' Two order-code buttons are changed before the grid row is chosen.
                    LabControlOcButton(0, "{TAB};{DOWN}")
                    LabControlOcButton(4, "{DOWN}")
                    ActivateLabControlTabelle("TVLK+CAK /x1500", "250-160")
                    serie += " TVLK-FL 250-160 GK mit Schalldämpfer CAK"
                ElseIf serie = "MSA" Then
                    InputControlSetField("InputVolumeFlow", 5000)
                    SimpleButtonClick("cmdCalculateNew")
                    serie += " V=5000"
                End If
            End If
            SetStatusBar("TF=" & CType(testfallNr, String) & " Serie=" & serie & " Hinzufügen")
            ' Adding happens for every found series, configured or not.
            ActivateLayoutAddButton()
            ' SendKeys treats parentheses as special, so each one is wrapped in braces to be typed
            ' literally; ' mit 250-D16 (Venturidüse)' is sent as ' mit 250-D16 {(}Venturidüse{)}'.
            SendKeys.Send("{END} TF" & CType(testfallNr, String) & " " + Replace(Replace(serie, "(", "{(}"), ")", "{)}") + "{ENTER}")
            System.Windows.Forms.Application.DoEvents()
        End If
        tvwProduct = Nothing
    End Sub
    ''' <summary>
    ''' Clicks a named button inside the product panel directly via PerformClick. A control that is
    ''' found but is not a SimpleButton leads to the message box instead.
    ''' </summary>
    Private Sub SimpleButtonClick(ByVal buttonName As String)
        Dim btnCtrl As XtraEditors.SimpleButton
        Dim found As Boolean
        found = False
        btnCtrl = TryCast(_MainForm.productPanel.Controls.Find(buttonName, True)(0), XtraEditors.SimpleButton)
        If Not IsNothing(btnCtrl) Then
            found = True
            btnCtrl.PerformClick()
        End If
        If Not found Then
            MsgBox("Button=" & buttonName & " nicht gefunden!", MsgBoxStyle.Critical, "SimpleButton_Click")
        End If
    End Sub
    ''' <summary>
    ''' Takes the child at position index of the named control, focuses it and presses Enter, then
    ''' sends each semicolon-separated key code in turn and a closing Enter. For '{DOWN 3}' that is
    ''' Enter, three Down presses, Enter. With empty key codes only the first Enter is sent and
    ''' DoEvents is not called.
    ''' </summary>
    Private Sub SimpleButtonClick(ByVal parentControlName As String, index As Integer, keycodes As String)
        Dim btnCtrl As XtraEditors.SimpleButton
        Dim arrCodes() As String
        Dim i As Integer
        Dim found As Boolean
        found = False
        btnCtrl = TryCast(_MainForm.productPanel.Controls.Find(parentControlName, True)(0).Controls(index), XtraEditors.SimpleButton)
        If Not IsNothing(btnCtrl) Then
            found = True
            btnCtrl.Focus()
            SendKeys.Send("{ENTER}")
            If Not keycodes = "" Then
                arrCodes = Split(keycodes, ";")
                For i = 0 To UBound(arrCodes)
                    SendKeys.Send(arrCodes(i))
                Next i
                SendKeys.Send("{ENTER}")
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
        If Not found Then
            MsgBox("Control=" & parentControlName & ", childcontrol:" & CType(index, String) & " nicht gefunden!", MsgBoxStyle.Critical, "SimpleButton_Click")
        End If
    End Sub

    ''' <summary>
    ''' Scans every row of the first view of the selection grid and focuses the first row whose
    ''' first column text equals col1 and whose second equals col2, comparing through ToString.
    ''' </summary>
    Private Sub ActivateLabControlTabelle(ByVal col1 As String, ByVal col2 As String)
        ' sucht in der ersten Spalte der VFC Tabelle den passenden Eintrag
        ' col1 = TVR+CAK /x1000, col2 = 400,  col1 = TVT+TX, col2 = 400x200
        Dim found As Boolean = False
        Dim gv As GridView
        Dim gc As GridControl
        gc = TryCast(_MainForm.PanelContainer.Controls.Find("gridVFCSelection", True)(0), GridControl)
        gv = CType(gc.Views(0), GridView)
        If Not IsNothing(gv) Then
            gv.Focus()
            Dim col1_serie As GridColumn = gv.Columns(0)
            Dim col2_dim As GridColumn = gv.Columns(1)
            Dim idx As Integer
            Dim serieValue As Object
            Dim dimensionValue As Object
            For idx = 0 To gv.RowCount - 1
                serieValue = gv.GetRowCellValue(idx, col1_serie)
                dimensionValue = gv.GetRowCellValue(idx, col2_dim)
                If serieValue.ToString = col1 And dimensionValue.ToString = col2 Then
                    found = True
                    ' The loop index is converted to a row handle before focusing, and the scan
                    ' stops at the first match.
                    gv.FocusedRowHandle = gv.GetRowHandle(idx)
                    Exit For
                End If
            Next
        End If
        System.Windows.Forms.Application.DoEvents()
        ' A missing row is only reported by a message box; the run continues with the next action.
        If Not found Then
            MsgBox("Suchbegriff col1=" & col1 & ", col2=" & col2 & " in Tabelle nicht gefunden!", MsgBoxStyle.Critical, "AutoTest - ActivateLabControlTabelle")
        End If

    End Sub

    ''' <summary>
    ''' Tries three places for the volume flow input in turn: the first child of
    ''' 'pnlInputVolumeFlow', then an input field named 'InputVolumeFlow', then the text of
    ''' 'airVolumeflowInputControl'. The first two lookups sit in empty Try blocks, so a missing
    ''' control simply moves on to the next.
    ''' </summary>
    Private Sub PnlInputVolumeFlowSetVolumeFlow(value As Double)
        Dim fldVolumeFlow As InputField = Nothing
        Dim fldOffset As InputControl = Nothing
        Try
            fldVolumeFlow = TryCast(_MainForm.Controls.Find("pnlInputVolumeFlow", True)(0).Controls(0), InputField)
        Catch
        End Try
        If IsNothing(fldVolumeFlow) Then
            Try
                fldVolumeFlow = TryCast(_MainForm.Controls.Find("InputVolumeFlow", True)(0), InputField)
            Catch
            End Try
        End If
        If Not IsNothing(fldVolumeFlow) Then
            fldVolumeFlow.Value = value
            fldVolumeFlow.Focus()
        Else
            If IsNothing(fldVolumeFlow) Then
                ' This last lookup has no Try block, so if none of the three controls exists the
                ' exception reaches TestSeries.
                fldOffset = TryCast(_MainForm.Controls.Find("airVolumeflowInputControl", True)(0), InputControl)
            End If
            If Not IsNothing(fldOffset) Then
                ' Here the number goes in as text, formatted with the current culture, rather than
                ' as a numeric value.
                CType(fldOffset.TextInput, TextEdit).Text = value.ToString
                fldOffset.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Looks under '_productPage' for tab controls, follows a fixed chain of first children four
    ''' levels down and sets the input field at child 4 - index. Index 0 means child 4 and index 4
    ''' means child 0. Every matching tab control gets the value, and found becomes true if any did.
    ''' </summary>
    Private Sub PowerdataPanelSetField(index As Integer, value As Double)
        Dim fld As InputField
        Dim found As Boolean
        found = False
        Dim tabControl As Control = _MainForm.productPanel.Controls.Find("_productPage", True)(0)
        For Each tabPageCtrl As Control In tabControl.Controls(0).Controls
            If TypeOf tabPageCtrl Is XtraTab.XtraTabControl Then
                fld = TryCast(tabPageCtrl.Controls(0).Controls(0).Controls(0).Controls(0).Controls(4 - index), InputField)
                If Not IsNothing(fld) Then
                    found = True
                    fld.Focus()
                    fld.Value = value
                    System.Windows.Forms.Application.DoEvents()
                End If
            End If
        Next
        If Not found Then
            MsgBox("fieldindex=" & CType(index, String) & " nicht gefunden!", MsgBoxStyle.Critical, "PowerdataPanel_SetField")
        End If
    End Sub
    ''' <summary>
    ''' Sets a numeric input field inside the product panel by name and lets the UI process it; F340
    ''' uses it with '_InputVolumeFlow' and 5000.
    ''' </summary>
    Private Sub InputFieldSetField(fieldname As String, value As Double)
        Dim fld As InputField
        Dim found As Boolean
        found = False
        fld = TryCast(_MainForm.productPanel.Controls.Find(fieldname, True)(0), InputField)
        If Not IsNothing(fld) Then
            found = True
            fld.Focus()
            fld.Value = value
            System.Windows.Forms.Application.DoEvents()
        End If
        If Not found Then
            MsgBox("fieldname=" & fieldname & " nicht gefunden!", MsgBoxStyle.Critical, "AutoTest - Filter_SetField")
        End If
    End Sub
    ''' <summary>
    ''' Works like InputFieldSetField but for the other input type: it sets the internal value and
    ''' sends Enter to the focused field.
    ''' </summary>
    Private Sub InputControlSetField(fieldname As String, value As Double)
        Dim fld As InputControl
        Dim found As Boolean
        found = False
        fld = TryCast(_MainForm.productPanel.Controls.Find(fieldname, True)(0), InputControl)
        If Not IsNothing(fld) Then
            found = True
            fld.Focus()
            fld.InternalValue = value
            SendKeys.Send("{ENTER}")
            System.Windows.Forms.Application.DoEvents()
        End If
        If Not found Then
            MsgBox("fieldname=" & fieldname & " nicht gefunden!", MsgBoxStyle.Critical, "AutoTest - LabControl_SetField")
        End If
    End Sub
    ''' <summary>
    ''' Finds the order-code button whose TabIndex equals nr, so nr counts tab order, not position
    ''' in the panel. It then presses Enter, sends each semicolon-separated key code and a final
    ''' Enter.
    ''' </summary>
    Private Sub LabControlOcButton(nr As Integer, keycodes As String)
        ' LabControl Ordercode Button ausführen
        Dim arrCodes() As String
        Dim i As Integer
        Dim ocBar As XtraEditors.XtraPanel
        Dim ocBtn As CYSADEX.Core.Forms.OrderCodeBar.OCButton
        Dim found As Boolean
        found = False
        ocBar = TryCast(_MainForm.PanelContainer.Controls.Find("pnlOrdercode", True)(0), XtraEditors.XtraPanel)
        If Not IsNothing(ocBar) Then
            ' Children of the panel that are not order-code buttons are skipped by the TryCast.
            For Each obj In ocBar.Controls
                ocBtn = TryCast(obj, CYSADEX.Core.Forms.OrderCodeBar.OCButton)
                If Not IsNothing(ocBtn) Then
                    If ocBtn.TabIndex = nr Then
                        found = True
                        ocBtn.Focus()
                        Exit For
                    End If
                End If
            Next
            If found Then
                SendKeys.Send("{ENTER}")
                arrCodes = Split(keycodes, ";")
                For i = 0 To UBound(arrCodes)
                    SendKeys.Send(arrCodes(i))
                Next i
                SendKeys.Send("{ENTER}")
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
        If Not found Then
            MsgBox("Button Tabindex=" & CType(nr, String) & " nicht gefunden!", MsgBoxStyle.Critical, "AutoTest - LabControl_OCButton")
        End If
    End Sub
    ''' <summary>
    ''' A message carrying 'TF=' marks a running step and is wrapped in a please-wait text; others,
    ''' such as the final summary, appear unchanged.
    ''' </summary>
    Private Shared Sub SetStatusBar(message As String)
        ' Status unten in der Standard-Statuszeile setzen
        If InStr(message, "TF=") > 0 Then
            ServiceLocator.Current.GetInstance(Of IStatusService).SetStatus("MainApplicationStatusBar", "Bitte Geduld! Führe Testschritt '" & message & "' durch.")
        Else
            ServiceLocator.Current.GetInstance(Of IStatusService).SetStatus("MainApplicationStatusBar", message)
        End If
    End Sub

End Class
