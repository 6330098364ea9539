Option Strict Off
Option Explicit On

''' <summary>
''' 印刷プレビュー: shows the document set on Viewer1. 印刷 closes with Yes, 閉じる (and Esc, and the
''' window's close box) with No. A default instance (My.Forms), so it is only hidden between calls.
''' </summary>
Public Class frmView
    Inherits Form

    Friend WithEvents Viewer1 As New GrapeCity.ActiveReports.Viewer.Win.Viewer
    Private WithEvents btnPrint As New Button With {.Text = "印刷", .Size = New Size(90, 30), .DialogResult = DialogResult.Yes}
    Private WithEvents btnClose As New Button With {.Text = "閉じる", .Size = New Size(90, 30), .DialogResult = DialogResult.No}

    Public Sub New()
        Text = "印刷プレビュー"
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(1180, 900)
        MinimizeBox = False
        ShowInTaskbar = False

        Dim pnlButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 42, .Padding = New Padding(6),
                                                    .FlowDirection = FlowDirection.RightToLeft}
        pnlButtons.Controls.AddRange({btnClose, btnPrint})
        Viewer1.Dock = DockStyle.Fill
        Controls.Add(Viewer1)       ' the fill first, so the buttons dock below it
        Controls.Add(pnlButtons)
        CancelButton = btnClose
    End Sub

    Private Sub frmView_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If DialogResult <> DialogResult.Yes Then DialogResult = DialogResult.No
    End Sub

    Private Sub frmView_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible Then ActiveControl = btnPrint
    End Sub
End Class
