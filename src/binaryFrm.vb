''' <summary>
''' Shows generated assembly in txtAssembly.
''' </summary>
Public Class binaryFrm
End Class
