''' <summary>
''' Shows the HTML document that RefrPrnt builds for a voucher.
''' </summary>
Public Class ShowHTMLRpt
    Inherits System.Windows.Forms.Form

    Friend brancode As New TextBox With {.ReadOnly = True}
    Friend doctype As New TextBox With {.ReadOnly = True}
    Friend docno As New TextBox With {.ReadOnly = True}
    Friend WebBrowser1 As New WebBrowser With {.Dock = DockStyle.Fill}

    Public Sub New()
        Dim DocPanel As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 30}
        DocPanel.Controls.AddRange({brancode, doctype, docno})
        Controls.Add(WebBrowser1)
        Controls.Add(DocPanel)
        Size = New Size(900, 700)
        StartPosition = FormStartPosition.CenterParent
    End Sub

End Class
