Namespace Draw3D
''' <summary>
''' Model3D Interface. Model3D is the Space, so the Root
''' </summary>
''' <remarks></remarks>
Public Interface IModel3D

    ''' <summary>
    ''' The only member is the 2D scale factor, a Single.
    ''' </summary>
    ReadOnly Property Scaling2D As Single

End Interface
End Namespace
