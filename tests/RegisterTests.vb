''' <summary>
''' Runs F12 registration end to end and checks what is stored in KAKUDOUP and what the print
''' receives. Register queues three answers in order, Yes, Yes and then the print-dialog answer, so
''' the dialogs must open in that order. The tests read stored lines back through C_Lines, check the
''' grid's row count after the run and, for printing, copy gdtbPrint while the preview is still
''' open.
''' </summary>
Public Class RegisterTests
    ''' <summary>
    ''' Reads back every stored line in slip and line order; the assertions join each row with
    ''' commas.
    ''' </summary>
    Private Const C_Lines As String = "select TENPO, DENP, GYO, SIIRE, JAN, MEMO, S_DATE, GRUP, KUBN, TNMTNO, PGMID from KAKUDOUP order by DENP, GYO"

    ''' <summary>Loads A100 with a remark, ticks line intTick (-1: none), runs strSQL and presses F12.</summary>
    Private Sub Register(ByVal frm As frmH0315MH, ByVal intTick As Integer, ByVal dlgPrint As Action(Of Form), Optional ByVal strSQL As String = Nothing)
        Enter(frm.txtBiko, "見切り", frm.txt値引率)
        LoadItem(frm, "A100")
        ' Ticking 取消 leaves that line out of the registration.
        If intTick >= 0 Then ClickCell(frm, intTick, "chkDelete")
        If strSQL IsNot Nothing Then Sql(strSQL)
        Answers.Enqueue(Reply(DialogResult.Yes))
        Answers.Enqueue(Reply(DialogResult.Yes))
        Answers.Enqueue(dlgPrint)
        PressKey(frm, Keys.F12)
        Pump()
    End Sub

    <Fact>
    Public Sub F12_RegistersOneSlipPerStoreAndSupplier()
        WithForm(Sub(frm)
                     Register(frm, 4, Reply(DialogResult.No))
                     Dim rows = Sql(C_Lines).Rows.Cast(Of DataRow)().Select(Function(r) String.Join(",", r.ItemArray)).ToArray()
                     Assert.Equal({"1,1001,1,100,4900000000011,見切り,20261215,0,1,1,H0315MH",
                                   "1,1001,2,100,4900000000028,,20261215,0,1,1,H0315MH",
                                   "1,1002,1,200,4900000000035,見切り,20261215,0,1,1,H0315MH",
                                   "2,1003,1,100,4900000000011,見切り,20261215,0,1,1,H0315MH"}, rows)
                     Assert.Equal(0, frm.mrsMeisai.RowCount)
                 End Sub)
    End Sub

    <Fact>
    Public Sub F12_FailedInsertLeavesNoRowOfTheRun()
        WithForm(Sub(frm)
                     ' The second slip's number is taken already.
                     Sql("insert into KAKUDOUP (KAISYA, S_DATE, TENPO, DENP, GRUP, KUBN, GYO) values (1, 20261215, 1, 1002, 0, 1, 1)")
                     Register(frm, -1, Reply(DialogResult.No))
                     ' Skip(1) passes over the run's first message. Only the pre-inserted row
                     ' remains, so slip 1001's lines are not kept either, and the grid keeps all 5
                     ' lines.
                     Assert.Equal({"データの登録に失敗しました。"}, Messages.Skip(1))
                     Assert.Equal(1, Sql(C_Lines).Rows.Count)
                     Assert.Equal(5, frm.mrsMeisai.RowCount)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Print_ShowsRegisteredLinesWithBlankNameForMissingProduct()
        OnUI(Sub()
                 Dim frm = StartForm()
                 Dim dtbPrint As DataTable = Nothing
                 Dim intPages As Integer
                 Try
                     Register(frm, -1, Sub(dlg)
                                           dtbPrint = gdtbPrint.Copy()
                                           ' The page count is read while the preview is open; 4
                                           ' fits one page per slip, since store 2's two lines go
                                           ' to two suppliers.
                                           intPages = CType(dlg, frmView).Viewer1.Document.Pages.Count
                                           dlg.DialogResult = DialogResult.No
                                       End Sub, "delete from SYOHN where TENPO = 1 and CD = 4900000000028")
                     ' With store 1's product 4900000000028 deleted, its JAN_NM is a single space,
                     ' so the joined text ends in two spaces.
                     Assert.Equal({"4900000000011 ニットカーディガン", "4900000000028  ", "4900000000035 ウールコート",
                                   "4900000000011 ニットカーディガン", "4900000000035 ウールコート"},
                                  dtbPrint.Rows.Cast(Of DataRow)().Select(Function(r) r("JAN").ToString() & " " & r("JAN_NM").ToString()))
                     Assert.Equal(4, intPages)
                     Assert.Equal(0, frm.mrsMeisai.RowCount)
                 Finally
                     frm.Close()
                 End Try
             End Sub)
    End Sub

    <Theory>
    <InlineData(0, "ニットカーディガン")>
    <InlineData(1, "本部 ニットカーディガン")>
    Public Sub PrintSQL_OuterJoinsProductsOfStoreOrStore0(ByVal intLock As Integer, ByVal strName As String)
        OnUI(Sub()
                 Dim frm = StartForm()
                 Try
                     Sql("insert into KAKUDOUP (KAISYA, S_DATE, TENPO, DENP, GRUP, KUBN, GYO, JAN) values" &
                         " (1, 20261215, 1, 1001, 0, 1, 1, 4900000000011), (1, 20261215, 1, 1001, 0, 1, 2, 4900000009999)")
                     glstPrint.Clear()
                     glstPrint.Add(New clsKAKUDOUP.mclsKAKUDOUP.Data_Key With {.mintSDATE = 20261215, .mintTENPO = 1, .mintDENP = 1001})
                     ' At 0 product names come from the line's store, at 1 from store 0; a JAN
                     ' found in neither, 4900000009999, gets a single-space name through the outer
                     ' join.
                     gintSyohnTenpoLock = intLock
                     Dim dtb As New DataTable
                     Assert.True(gobjKAKUDOUP.FncSQL_DataTable_EXEC(dtb, fncMakeNowSQL()))
                     Assert.Equal({strName, " "}, dtb.Rows.Cast(Of DataRow)().Select(Function(r) r("JAN_NM").ToString()))
                 Finally
                     ' The lock is a shared global, so it is reset to 0 for the tests that follow.
                     gintSyohnTenpoLock = 0
                     frm.Close()
                 End Try
             End Sub)
    End Sub
End Class
