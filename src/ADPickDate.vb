''' <summary>
''' A small date dialog: OK leaves the date in sPickDate and sets SelectPickDate.
''' </summary>
Public Class ADPickDate
    Inherits System.Windows.Forms.Form

    Friend PickDate As New DateTimePicker With {.Dock = DockStyle.Top}
    Friend WithEvents cmdOk As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}

    Public Sub New()
        Controls.Add(PickDate)
        Controls.Add(cmdOk)
        AcceptButton = cmdOk
        Size = New Size(260, 110)
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        sPickDate = PickDate.Value
        SelectPickDate = True
        Close()
    End Sub

End Class
