Imports Tools.Interchange
Imports CYSADEX.Core

Namespace ErpConnect

    ''' <summary>
    ''' Schnittsstelle zwischen der AgentDLL und der Haupt-DLL
    ''' </summary>
    Public Interface IHostedErpConnect

        ''' <summary>
        ''' WhenCalling the agent for the first time, the host can 
        ''' help the agent establish the connection to the ERP system by passing 
        ''' the handle of the mail application that the next mail will be sent from
        ''' </summary>
        Function HostedErpConnect(ByVal handle As IntPtr) As Boolean

        ''' <summary>
        ''' The meaning of a True result is left to the implementing agent.
        ''' </summary>
        Function OfferNew() As Boolean

        Function GetProgram07Data(ByVal generatePositionNumbers As Boolean, ByVal phaseNumber As Integer,
                                  ByVal projectname As String) As ImportDataBase

        Function GetProgram17Data(ByVal generatePositionNumbers As Boolean) As ImportDataBase

        Function GetInterchangeData() As ImportDataBase

        Function GetLmopData() As ImportDataBase

        Sub SendDocuments(ByVal documents As List(Of Object), ByVal attachments As List(Of Object))

        Sub CreateProject07Data(ByVal name As String, ByVal firstname As String, ByVal lastname As String,
                                ByVal mail As String, ByVal phone As String, ByVal street As String,
                                ByVal zip As String, ByVal city As String, ByVal salesexperiment As Boolean,
                                ByVal projectID As String, ByVal offerText As String, ByVal country As String,
                                ByVal state As String, ByVal planningDetails As Boolean)

        Sub CreateMail(ByVal user As String, ByVal projectName As String, ByVal handle As IntPtr)

        Sub CreateXMLMessage(ByVal projectName As String)

        ''' <summary>
        ''' roomName is optional and defaults to an empty string, so callers that omit it still
        ''' compile.
        ''' </summary>
        Sub AppendProductdataToMail(ByVal projectName As String, ByVal orderCodeText As String,
                                    ByVal Seriesname As String, ByVal language As String,
                                    ByVal qty As Integer, ByVal positionnumber As Integer,
                                    ByVal productName As String, ByVal komissionName As String,
                                    ByVal unitName As String, ByVal createPDF As Boolean,
                                    Optional ByVal roomName As String = "")

        ''' <summary>
        ''' Fügt dem XmlDokument mit den Angebotsinformationen die optionalen Angebotsinformationen
        ''' Telefonnummer und Adresse hinzu
        ''' </summary>
        Sub AppendUserData()

        Sub AppendOrdercodesToMail()

        Sub RunProgram17()

        Sub CreateProgram17Data(ByVal data As Object)

        Sub RunProgram07()

        Sub CreateProgram07Data(ByVal data As Object)

        ''' <summary>
        ''' facades is an untyped list of the same kind as the one passed to AppendInterchangedata.
        ''' </summary>
        Sub CreateInterchangeData(ByVal data As Object, ByVal vbData As Object, ByVal facades As List(Of Object))

        Sub CreateLmopData(ByVal data As Object)

        ''' <summary>
        ''' getriggert im Lifter-Save
        ''' </summary>
        Sub CreateLifterOffer(ByVal projectName As String, ByVal positionName As String, ByVal plannumber As String)

        ''' <summary>
        ''' Add Item to Lifter-Configuration Node
        ''' </summary>
        ''' <param name="projectName">Project Name</param>
        ''' <param name="positionNumber">Position Number as Integer</param>
        ''' <param name="positionName">Position Name</param>
        Sub AddPositionData(ByVal projectName As String, ByVal positionNumber As Integer, ByVal positionName As String)

        Sub NewProject(ByVal projectname As String)

        ''' <summary>
        ''' oc and vbData use the shared Interchange and Core types, so host and agent must load the
        ''' same assemblies for these types or the interface will not bind.
        ''' </summary>
        Sub AppendInterchangedata(ByVal positionname As String, ByVal oc As Tools.Interchange.OrderCode.IOrdercodeBase, ByVal vbData As IProductData, ByVal ProductName As String, ByVal language As String, ByVal qty As Integer, ByVal facades As List(Of Object))

        ''' <summary>
        ''' Das letzte Formular für das Lifterangebot
        ''' " General cotact detail "
        ''' kommt als komplettes HTML
        ''' </summary>
        Property OfferHtml() As String

        Sub SendFeedback(ByVal user As String, ByVal mail As String, ByVal feedback As String, ByVal type As String, ByVal files As List(Of String))

        Sub InitText(ByVal projectName As String, ByVal text As String)

        Sub ShowXMLLog()

    End Interface

End Namespace
