''' <summary>
''' Welcome page whose Caption and Instructions read and write two labels; the tests expect
''' Instructions to list the file names.
''' </summary>
Public Class ucStartPage

    Public Property Caption As String
        Get
            Return lblCaption.Text
        End Get
        Set(value As String)
            lblCaption.Text = value
        End Set
    End Property

    Public Property Instructions As String
        Get
            Return lblInstructions.Text
        End Get
        Set(value As String)
            lblInstructions.Text = value
        End Set
    End Property

End Class
