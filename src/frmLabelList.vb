Option Strict Off
Option Explicit On

''' <summary>
''' ラベル一覧: lists glstLayOut. A pick (double-click, Enter, OK) sets gintOutLabel to the number the
''' file name starts with; Esc or cancel sets 0.
''' </summary>
Public Class frmLabelList
    Inherits Form

    ''' <summary>
    ''' The caller reads this after the dialog closes. 0 means nothing was picked, because every
    ''' showing starts from 0.
    ''' </summary>
    Public gintOutLabel As Integer
    Private WithEvents lstLayOut As New ListBox
    Private WithEvents btnOK As New Button With {.Text = "OK"}
    Private btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "ラベル一覧"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        KeyPreview = True
        ClientSize = New Size(300, 320)
        lstLayOut.SetBounds(8, 8, 284, 264)
        btnOK.SetBounds(124, 284, 80, 28)
        btnCancel.SetBounds(212, 284, 80, 28)
        Controls.AddRange({lstLayOut, btnOK, btnCancel})
        CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' Hiding the form also raises VisibleChanged. The next line exits in that case, so the picked
    ''' number survives until the caller reads it.
    ''' </summary>
    Private Sub frmLabelList_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        gintOutLabel = 0
        lstLayOut.Items.Clear()
        lstLayOut.Items.AddRange(glstLayOut.ToArray())
        ' With an empty glstLayOut nothing is selected, and subSelect then returns without closing
        ' the dialog.
        If lstLayOut.Items.Count > 0 Then lstLayOut.SelectedIndex = 0
        ActiveControl = lstLayOut
    End Sub

    Private Sub subSelect()
        If lstLayOut.SelectedItem Is Nothing Then Exit Sub
        ' Val reads only the leading number: "12abc" gives 12. A name that does not start with a
        ' digit gives 0, the same value as cancelling.
        gintOutLabel = CInt(Val(Trim(lstLayOut.SelectedItem.ToString())))
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        subSelect()
    End Sub

    Private Sub lstLayOut_DoubleClick(sender As Object, e As EventArgs) Handles lstLayOut.DoubleClick
        subSelect()
    End Sub

    Private Sub frmLabelList_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' KeyPreview lets the form see Enter before the list does. Handled keeps the key from
        ' going any further.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            subSelect()
        End If
    End Sub
End Class
