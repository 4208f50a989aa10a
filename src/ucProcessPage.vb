''' <summary>
''' Progress page for the send: Caption reads and writes a label, and StartMarque and StopMarque
''' switch the bar between moving marquee and still blocks.
''' </summary>
Public Class ucProcessPage

    Public Property Caption As String
        Get
            Return lblCaption.Text
        End Get
        Set(value As String)
            lblCaption.Text = value
        End Set
    End Property

    Public Sub StartMarque()
        progressMarquee.Style = ProgressBarStyle.Marquee
    End Sub

    Public Sub StopMarque()
        progressMarquee.Style = ProgressBarStyle.Blocks
    End Sub

End Class
