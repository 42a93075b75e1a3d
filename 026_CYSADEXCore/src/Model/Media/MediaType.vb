Imports System.ComponentModel

Namespace Model.Media
''' <summary>
''' Medium type Enumeration
''' Values copied deliberately from WBC
''' </summary>
''' <remarks>
''' Do not change a value. If you need a new medium type, add a new value to the end so that all values are compatible between Fast Views!
''' </remarks>
Public Enum MediaType
    ''' <summary>
    ''' The numbers are explicit and shared between Fast Views, so a value must never be reused. The
    ''' Description text is read through reflection and is not the member name.
    ''' </summary>
    Unknown = 0
    <Description("Product Photo")> ProductPhoto = 1
    <Description("Connection Sketch")> ConnectionSketch = 2
    <Description("Visualisation Video")> VisualisationVideo = 3
    <Description("Schematic View")> SchematicView = 4
    <Description("alternate Product Photo")> ProductPhoto2 = 5
    <Description("(don't use)")> FrontViewAWSGrilles = 6
    <Description("Language Dependent Image")> LanguageDependentImage = 7
    <Description("Dynamic Painting")> DynamicPainting = 8
    <Description("Assembly")> Assembly = 9
    Normal = Unknown
    Photo = ProductPhoto
    Video = VisualisationVideo
    Drawing = LanguageDependentImage
    StaticModelView = SchematicView
    DynamicModelView = DynamicPainting
    Schematic = SchematicView
    Icon = 10
    Preview = 11
    Silhouette = 12
    CAD = 13
    Product = ProductPhoto
    PrinciplePhoto = SchematicView
    mounting = Assembly
    Diagram = LanguageDependentImage
    Sketch = ConnectionSketch
    imgGeneral = ProductPhoto
    imgTechnical = ConnectionSketch
    Image = ProductPhoto
    PartPhoto = ProductPhoto
    SerieImage = ProductPhoto
    Picture = ProductPhoto
    Drawing2d = ConnectionSketch
    Phototype = ProductPhoto
    Tab1 = ProductPhoto
    WatergrilleDrawing = LanguageDependentImage
    CompanyLogo = 14
    TECHNICALDATA = ConnectionSketch
    HANDBOOK = Assembly
    Orderdetail = 15
    OrderdetailInklPreheater = 16
    ProductCornerPicture = 17
    Application = 18
    Graph = 19
    Photo_Small = ProductPhoto
End Enum
End Namespace
