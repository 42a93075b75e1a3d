''' <summary>
''' Grades APlus to E, each with an arrow variant; Modern and KeineClass both equal APlus.
''' </summary>
Public Enum EuroventClass
    APlus
    APlusArrow
    A
    Aarrow
    B
    Barrow
    C
    Carrow
    D
    Darrow
    E
    Earrow
    Modern = APlus
    KeineClass = APlus
End Enum
