''' <summary>
''' The form that the program's tool windows inherit.
''' </summary>
Public Class BaseForm
    Inherits System.Windows.Forms.Form
End Class
