''' <summary>
''' "Please wait" panel that the screens lay over themselves while they work (AddPleaseWaitControl,
''' DisplayPleaseWaitControl). Used by TalveTor and DrataNo.
''' </summary>
Public Class ucWait
    Inherits UserControl

    Friend WithEvents lblWait As Label
    Friend WithEvents pbWait As ProgressBar

    Public Sub New()
        lblWait = New Label With {.Text = "PLEASE WAIT...", .Dock = DockStyle.Top, .Height = 30,
            .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font("Microsoft Sans Serif", 11.0!, FontStyle.Bold)}
        pbWait = New ProgressBar With {.Dock = DockStyle.Bottom, .Height = 18, .Style = ProgressBarStyle.Marquee}
        Me.Controls.Add(pbWait)
        Me.Controls.Add(lblWait)
        Me.BorderStyle = BorderStyle.FixedSingle
        Me.BackColor = Color.White
        Me.Size = New Size(260, 60)
        Me.Name = "ucWait"
        Me.Visible = False
    End Sub

End Class
