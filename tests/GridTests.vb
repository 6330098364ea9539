Imports GrapeCity.Win.MultiRow

Public Class GridTests
    <Fact>
    Public Sub Load_LinesInStoreOrderWithStockAndRateCosts()
        ' Loading A100 at 掛率 60 gives five lines sorted by store (TENPO 1, 1, 1, 2, 2), and the
        ' quantity label is their KOSU sum, 3 + 5 + 2 + 4 + 1 = 15.
        WithForm(Sub(frm)
                     LoadItem(frm, "A100", "60")
                     Assert.Equal({1, 1, 1, 2, 2}, Column(frm, "TENPO").Select(Function(v) CInt(v)))
                     Assert.Equal({4900000000011L, 4900000000028L, 4900000000035L, 4900000000011L, 4900000000035L}, Column(frm, "JAN").Select(Function(v) CLng(v)))
                     Assert.Equal({3D, 5D, 2D, 4D, 1D}, Column(frm, "KOSU").Select(Function(v) CDec(v)))
                     Assert.Equal({1188D, 1188D, 1788D, 1188D, 1788D}, Column(frm, "DKIN_NEW").Select(Function(v) CDec(v)))
                     Assert.Equal("ホワイト", frm.mrsMeisai(0, "COLOR").Value)
                     Assert.Equal({"15", "-3,240", "0"}, {frm.lblTkosu.Text, frm.lblTDkei.Text, frm.lblTUkei.Text})
                     ' A load turns on F5 and F12, which start disabled, and puts the cursor on
                     ' the first line's KOSU.
                     Assert.True(frm.CntFP.mcntFPintF_FUNC(5) AndAlso frm.CntFP.mcntFPintF_FUNC(12))
                     Assert.Equal({0, "KOSU"}, {frm.mrsMeisai.CurrentCellPosition.RowIndex, frm.mrsMeisai.CurrentCellPosition.CellName})
                     Assert.Empty(Messages)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Load_RefusesDuplicatesUnknownItemAndFullGrid()
        ' The SQL below caps the grid at 6 lines through SIDENGYO and turns setting 34 on; under
        ' these settings KOSU is expected to take two decimals.
        WithForm(Sub(frm)
                     Assert.Equal(2, CType(frm.mrsMeisai.Template, Template_F0314F).KOSU.DecimalPlaces)
                     LoadItem(frm, "A100")
                     ' The second A100 would repeat all five lines, so one message counts them and
                     ' nothing new is added.
                     LoadItem(frm, "A100")
                     LoadItem(frm, "ZZZ")
                     LoadItem(frm, "B200", strMaker:="20")
                     ' With 5 + 1 = 6 lines the grid is full, so the second B200 gets only the
                     ' maximum-rows message, not a duplicate one, and the count stays 6.
                     LoadItem(frm, "B200", strMaker:="20")
                     Assert.Equal({"既に表示済みの商品が 5件ありました。" & vbCrLf & "    これらを除いて追加表示しました。",
                                   "該当の メーカーと品番のデータは在りません",
                                   "登録は最大 6行までです。  追加出来ません。"}, Messages)
                     Assert.Equal(6, frm.mrsMeisai.RowCount)
                 End Sub, "update SYSTM set SIDENGYO = 6; update SNAME set VALUE1 = 1 where MAIN = 999 and SUB = 34")
    End Sub

    <Fact>
    Public Sub Edit_RefusesBadValuesAndRecomputesLines()
        WithForm(Sub(frm)
                     LoadItem(frm, "A100", "60")
                     EditCell(frm, 0, "KOSU", "10000")
                     ' The form is activated again after the message, as a window manager does (WM_ACTIVATE):
                     ' no second message, the cell stays.
                     Invoke(frm, "WndProc", Message.Create(frm.Handle, &H6, New IntPtr(1), IntPtr.Zero))
                     Pump()
                     Assert.Equal("KOSU", frm.mrsMeisai.CurrentCell.Name)
                     EditCell(frm, 0, "KOSU", "6")
                     Assert.Equal("18", frm.lblTkosu.Text)
                     ' With setting 279 a new price moves the cost: 1500 × 60% = 900.00.
                     EditCell(frm, 0, "UKIN_NEW", "1500")
                     ' NEBIKI_U fits the markdown per unit times the quantity: the F5 test's 1386
                     ' is 70% of 1980, and 6 × (1980 − 1500) = 2880.
                     Assert.Equal({900D, 2880D}, {CDec(frm.mrsMeisai(0, "DKIN_NEW").Value), CDec(frm.mrsMeisai(0, "NEBIKI_U").Value)})
                     EditCell(frm, 0, "TAG", "9")
                     ' Label code 9 is unregistered and refused; code 2 is taken, the cursor moves
                     ' on to MAISU and the key bar asks for the print count.
                     EditCell(frm, 0, "TAG", "2")
                     Assert.Equal({"数量が大き過ぎます。  10000", "このラベルコードは登録にありません。"}, Messages)
                     Assert.Equal("MAISU", frm.mrsMeisai.CurrentCell.Name)
                     Assert.Equal("タグの印刷枚数を確認、入力して下さい。", frm.CntFP.mcntFPstrMsg)
                     ' Home in タグ lists the labels; a pick moves on to 枚数, where the next digit goes.
                     Answers.Enqueue(PickLabel(5))
                     KeyInCell(frm, 1, "TAG", System.Windows.Forms.Keys.Home)
                     EditCell(frm, 1, frm.mrsMeisai.CurrentCell.Name, "7")
                     ' Row 1 now holds label 5 and count 7, and its KOSU is still 5 from the load.
                     Assert.Equal({5D, 7D, 5D}, {"TAG", "MAISU", "KOSU"}.Select(Function(c) CDec(frm.mrsMeisai(1, c).Value)))
                     ' A double-click in タグ lists them too.
                     Answers.Enqueue(PickLabel(2))
                     Invoke(BeginEdit(frm, 2, "TAG"), "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 2, 3, 5, 0))
                     Pump()
                     Assert.Equal(2D, CDec(frm.mrsMeisai(2, "TAG").Value))
                     ' 取消 leaves the line out of the totals; a second click brings it back.
                     ClickCell(frm, 0, "chkDelete")
                     Assert.Equal("12", frm.lblTkosu.Text)
                     ClickCell(frm, 0, "chkDelete")
                     Assert.Equal("18", frm.lblTkosu.Text)
                     ' '-' only where the minimum is below 0, '.' only where there are decimals.
                     Dim ctl = BeginEdit(frm, 1, "UKIN_NEW")
                     Dim keys = {"-"c, "."c, "5"c}.Select(Function(c) New KeyPressEventArgs(c)).ToArray()
                     For Each k In keys
                         Invoke(ctl, "OnKeyPress", k)
                     Next
                     ' Handled True means the key is swallowed, so UKIN_NEW accepts neither the
                     ' minus nor the point, only the digit.
                     Assert.Equal({True, True, False}, keys.Select(Function(k) k.Handled))
                 End Sub, "update SNAME set VALUE1 = 1 where MAIN = 999 and SUB = 279")
    End Sub

    <Theory>
    <InlineData(0, 1188.0)>
    <InlineData(1, 831.6)>
    Public Sub F5_MarksDownPricesAndCosts(ByVal int279 As Integer, ByVal dblCost As Double)
        ' A 30% markdown turns 1980 into 1386; with setting 279 at 1 the cost follows the new
        ' price at 掛率 60 (1386 × 0.6 = 831.6), while at 0 it stays 1188.
        WithForm(Sub(frm)
                     LoadItem(frm, "A100")
                     Enter(frm.txt値引率, "30", frm.txt掛率)
                     Enter(frm.txt掛率, "60", frm.txtMaker)
                     PressKey(frm, Keys.F5)
                     Assert.Equal({1386D, CDec(dblCost)}, {CDec(frm.mrsMeisai(0, "UKIN_NEW").Value), CDec(frm.mrsMeisai(0, "DKIN_NEW").Value)})
                     Assert.Equal(1782D, CDec(frm.mrsMeisai(0, "NEBIKI_U").Value))
                 End Sub, "update SNAME set VALUE1 = " & int279 & " where MAIN = 999 and SUB = 279")
    End Sub

    <Fact>
    Public Sub Common_RoundTaxAndByteTrim()
        WithForm(Sub(frm)
                     ' Mode 0 cuts (1.239 → 1.23), mode 1 rounds half away from zero (±1.235 →
                     ' ±1.24), and mode 2 rounds up away from zero (±1.231 → ±1.24).
                     Assert.Equal({1.23D, 1.24D, -1.24D, 1.24D, -1.24D},
                                  {fncRound(1.239D, 2, 0), fncRound(1.235D, 2, 1), fncRound(-1.235D, 2, 1), fncRound(1.231D, 2, 2), fncRound(-1.231D, 2, 2)})
                     ' Department 11 is tax class 1: 8% until 2019/09/30, 10% from 2019/10/01.
                     Assert.Equal({1080D, 1100D}, {fncGet税込額(1000D, 0, 11, 20190930), fncGet税込額(1000D, 0, 11, 20191001)})
                     ' Trimming counts Shift_JIS bytes, two per kana: あい uses 4 of the 5 bytes and
                     ' a third kana would need 6, while in aあ only the one-byte a fits into 2.
                     Assert.Equal({"あい", "a"}, {fncTrimByteSize("あいう", 5), fncTrimByteSize("aあ", 2)})
                 End Sub)
    End Sub
End Class
