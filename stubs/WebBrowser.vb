' Stand-in for System.Windows.Forms.WebBrowser, built in only off Windows: Mono has no HTML engine
' here, so this control keeps the HTML it is given and shows it, as it is, in a read-only text box.
Public Class WebBrowser
    Inherits TextBox

    Public Sub New()
        Multiline = True
        [ReadOnly] = True
        ScrollBars = System.Windows.Forms.ScrollBars.Both
    End Sub

    Public Property DocumentText As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property
End Class
