Public Interface IFormatter(Of I, O)
    Function format(ByVal i As I) As O
    Function parse(ByVal o As O) As I
End Interface
