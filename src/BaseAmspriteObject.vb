''' <summary>
''' Supplies a sanitised name and a change counter. Names default to New plus the runtime type name,
''' spaces are stripped and a leading digit gets an S prefix, so "1 up" becomes "S1up". Each name
''' change bumps _version.
''' </summary>
Public Class BaseAmspriteObject
    Private _name As String = "New" & Me.GetType.Name
    Protected _version As Long = 0
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' can't have spaces
            value = value.Replace(" ", "")
            ' can't start with a number...
            If (value.Length > 0 AndAlso IsNumeric(value.Chars(0))) Then value = "S" & value
            _name = value
            _version += 1
        End Set
    End Property
    Public ReadOnly Property Version() As Long
        Get
            Return _version
        End Get
    End Property
    Public Sub New()
    End Sub

End Class
