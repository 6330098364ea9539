' Stand-in for the suite's master search dialog (frmMASTER_GET). Written for this program from its
' callers; not the suite's own code.
Imports MySqlConnector

Namespace frmMASTER_GET
    Public Class mfrmMASTER_GET
        Inherits Form

        Public mcnnMate As MySqlConnection
        Public mobjCmn As clsCommDB.mclsCommDB
        ''' <summary>3 store, 5 department, 8 supplier, 9 maker, 14 staff.</summary>
        Public mintInMaster As Integer
        Public mintInKaisya As Integer
        Public mblnInCond1_Flag As Boolean
        Public mstrInCond1_Name As String = ""
        Public mlngInCond1_From As Long
        Public mlngInCond1_To As Long
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond2_Name As String = ""
        Public mlngInCond2_From As Long
        Public mlngInCond2_To As Long
        Public intDispSort_03, intDispSort_07, intDispSort_06, intDispSort_05, intDispSort_08, intDispSort_09, intDispSort_14,
               intDispSort_22, intDispSort_23, intDispSort_1308, intDispSort_1306, intDispSort_1303, intDispSort_10, intDispSort_04 As Integer
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long
        Public mstrOutNM As String = ""

        Private mlblCond(1) As Label
        Private mtxtFrom(1) As TextBox
        Private mtxtTo(1) As TextBox
        Private WithEvents mdgvList As New DataGridView
        Private WithEvents mbtnFind As New Button With {.Text = "検索"}

        Public Sub New()
            Text = "マスター検索"
            StartPosition = FormStartPosition.CenterScreen
            FormBorderStyle = FormBorderStyle.FixedDialog
            KeyPreview = True
            ClientSize = New Size(420, 440)
            For intI As Integer = 0 To 1
                mlblCond(intI) = New Label With {.AutoSize = True}
                mtxtFrom(intI) = New TextBox
                mtxtTo(intI) = New TextBox
                mlblCond(intI).Location = New Point(8, 12 + intI * 28)
                mtxtFrom(intI).SetBounds(100, 8 + intI * 28, 90, 24)
                mtxtTo(intI).SetBounds(210, 8 + intI * 28, 90, 24)
                Controls.AddRange({mlblCond(intI), mtxtFrom(intI), mtxtTo(intI)})
            Next
            mbtnFind.SetBounds(320, 8, 80, 24)
            With mdgvList
                .ReadOnly = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .RowHeadersVisible = False
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            End With
            Dim btnOK As New Button With {.Text = "OK", .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
            Dim btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
            btnOK.SetBounds(244, 404, 80, 28)
            btnCancel.SetBounds(332, 404, 80, 28)
            AddHandler btnOK.Click, Sub() subSelect()
            Controls.AddRange({mbtnFind, mdgvList, btnOK, btnCancel})
            CancelButton = btnCancel
        End Sub

        ''' <summary>Resets the outputs, lays out the range inputs and lists the master, then shows the dialog.</summary>
        Public Shadows Function ShowDialog() As DialogResult
            mblnOutFlag = False
            mlngOutCD = 0
            mstrOutNM = ""
            Dim blnFlag() As Boolean = {mblnInCond1_Flag, mblnInCond1_Flag AndAlso mblnInCond2_Flag}
            Dim strName() As String = {mstrInCond1_Name, mstrInCond2_Name}
            Dim lngFrom() As Long = {mlngInCond1_From, mlngInCond2_From}
            Dim lngTo() As Long = {mlngInCond1_To, mlngInCond2_To}
            For intI As Integer = 0 To 1
                mlblCond(intI).Visible = blnFlag(intI)
                mtxtFrom(intI).Visible = blnFlag(intI)
                mtxtTo(intI).Visible = blnFlag(intI)
                mlblCond(intI).Text = strName(intI)
                mtxtFrom(intI).Text = lngFrom(intI).ToString()
                mtxtTo(intI).Text = lngTo(intI).ToString()
            Next
            mbtnFind.Visible = mblnInCond1_Flag
            mdgvList.SetBounds(8, If(mblnInCond1_Flag, 68, 8), ClientSize.Width - 16, ClientSize.Height - If(mblnInCond1_Flag, 112, 52))
            Return MyBase.ShowDialog()
        End Function

        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Not Visible Then Exit Sub
            subList()
            ActiveControl = mdgvList
        End Sub

        ''' <summary>Lists code and name of the master, within the range of condition 1 when it is shown.</summary>
        Private Sub subList()
            Dim strTable As String = Nothing
            Select Case mintInMaster
                Case 3 : strTable = "TENPO"
                Case 5 : strTable = "BUMON"
                Case 8 : strTable = "SIIRE"
                Case 9 : strTable = "MAKER"
                Case 14 : strTable = "TANTO"
            End Select
            Dim dtb As New DataTable
            If strTable IsNot Nothing Then
                Dim lngFrom, lngTo As Long
                Dim blnRange As Boolean = mblnInCond1_Flag AndAlso Long.TryParse(mtxtFrom(0).Text, lngFrom) AndAlso Long.TryParse(mtxtTo(0).Text, lngTo)
                Using cmd As New MySqlCommand("select CD as コード, NM as 名称 from " & strTable & " where KAISYA = @kaisya" &
                                              If(blnRange, " and CD between @from and @to", "") & " order by CD", mcnnMate)
                    cmd.Parameters.AddWithValue("@kaisya", mintInKaisya)
                    cmd.Parameters.AddWithValue("@from", lngFrom)
                    cmd.Parameters.AddWithValue("@to", lngTo)
                    Using da As New MySqlDataAdapter(cmd)
                        da.Fill(dtb)
                    End Using
                End Using
            End If
            mdgvList.DataSource = dtb
        End Sub

        ''' <summary>Takes the current row as the answer and closes.</summary>
        Private Sub subSelect()
            If mdgvList.CurrentRow Is Nothing Then Exit Sub
            mblnOutFlag = True
            mlngOutCD = CLng(mdgvList.CurrentRow.Cells(0).Value)
            mstrOutNM = mdgvList.CurrentRow.Cells(1).Value.ToString()
            DialogResult = DialogResult.OK
        End Sub

        Private Sub mbtnFind_Click(sender As Object, e As EventArgs) Handles mbtnFind.Click
            subList()
        End Sub

        Private Sub mdgvList_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles mdgvList.CellDoubleClick
            If e.RowIndex >= 0 Then subSelect()
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            If keyData = Keys.Enter AndAlso (ActiveControl Is mdgvList OrElse ActiveControl?.Parent Is mdgvList) Then
                subSelect()
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function
    End Class
End Namespace
