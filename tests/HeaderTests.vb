''' <summary>
''' Checks the form's header fields: the processing date and its lock window, the staff code and
''' combo, the maker-or-supplier code switched by setting 330, the calendar opened by Home, the
''' password-checked staff change on Shift+F1, and the text boxes' value rules. Each test runs
''' through WithForm on a freshly loaded sample database, so no state carries over. Modal dialogs
''' take their answers from the Answers queue in the order they open, and each message box text is
''' collected in Messages, which the assertions compare as a whole.
''' </summary>
Public Class HeaderTests
    <Fact>
    Public Sub Date_FormattedThenLockedDateRefused()
        WithForm(Sub(frm)
                     ' Eight digits come back as yyyy/MM/dd once the box is left, with no message.
                     Enter(frm.txtSDate, "20261215", frm.txtTanto)
                     Assert.Equal("2026/12/15", frm.txtSDate.Text)
                     Assert.Empty(Messages)
                     ' SYSTM's lock 2026/11/30 opens 2026/12/01 to 2026/12/31 (setting 179 at 0).
                     Enter(frm.txtSDate, "20261130", frm.txtTanto)
                     Assert.Equal({"仕入ロック日 2026/12/01～2026/12/31以外は入力出来ません"}, Messages)
                     ' The refused date keeps the focus in txtSDate instead of passing it on to
                     ' txtTanto.
                     Assert.Same(frm.txtSDate, frm.ActiveControl)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Staff_CodeShowsNameOrUnregistered()
        WithForm(Sub(frm)
                     Enter(frm.txtTanto, "2", frm.txtBiko)
                     Assert.Equal("佐藤 花子", frm.lblTantoNM.Text)
                     ' A known staff code moves the key bar's prompt on to the remark box.
                     Assert.Equal("備考を入力して下さい。", frm.CntFP.mcntFPstrMsg)
                     Enter(frm.txtTanto, "9", frm.txtBiko)
                     Assert.Equal("未登録", frm.lblTantoNM.Text)
                     ' A pick from the combo leaves it as wide as it was.
                     Dim intWidth As Integer = frm.cboTanto.Width
                     PickCombo(frm.cboTanto, 0)
                     Assert.Equal({"1", "山田 太郎"}, {frm.txtTanto.Text, frm.lblTantoNM.Text})
                     ' Row 0 fills the code box with 1 and the name label, and the combo's width
                     ' must be the same after the pick.
                     Assert.Equal(intWidth, frm.cboTanto.Width)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Calendar_HomeWritesThePickedDay()
        WithForm(Sub(frm)
                     frm.txtSDate.Focus()
                     ' The calendar dialog's day buttons carry their date in Tag, so the answer
                     ' clicks the button for 2026/12/20.
                     Answers.Enqueue(Sub(dlg) dlg.Controls.OfType(Of Button)().First(Function(b) Equals(b.Tag, #12/20/2026#)).PerformClick())
                     PressKey(frm.txtSDate, Keys.Home)
                     Pump(100)
                     Assert.Equal("2026/12/20", frm.txtSDate.Text)
                     ' Taking a day also moves the focus on to the staff box.
                     Assert.Same(frm.txtTanto, frm.ActiveControl)
                 End Sub)
    End Sub

    <Theory>
    <InlineData(0, "10", "メーカーＡ", "メーカー*：", "20 メーカーＢ")>
    <InlineData(1, "200", "大阪物産", "仕入先*：", "200 大阪物産")>
    Public Sub MakerOrSupplier_TakesCodeAndComboPick(ByVal intSetting As Integer, ByVal strCD As String, ByVal strNM As String,
                                                     ByVal strLabel As String, ByVal strSecond As String)
        WithForm(Sub(frm)
                     ' With setting 330 at 0 the code is labelled and looked up as a maker, at 1
                     ' as a supplier, so the combo's row 1 comes from different tables.
                     Assert.Equal(strLabel, frm.lblMakerCD.Text)
                     Enter(frm.txtMaker, strCD, frm.txtHinban)
                     Assert.Equal(strNM, frm.lblMakerNM.Text)
                     ' The combo's second row, from the table that filled it.
                     Dim intWidth As Integer = frm.cboMaker.Width
                     PickCombo(frm.cboMaker, 1)
                     Assert.Equal(strSecond, frm.txtMaker.Text & " " & frm.lblMakerNM.Text)
                     Assert.Equal(intWidth, frm.cboMaker.Width)
                 End Sub, "update SNAME set VALUE1 = " & intSetting & " where MAIN = 999 and SUB = 330")
    End Sub

    <Fact>
    Public Sub ShiftF1_ChangesStaffOnlyWithThePassword()
        WithForm(Sub(frm)
                     ' ShiftKey is pressed before the F1 click so that the click counts as
                     ' Shift+F1; the answers go first to the staff list (staff 2), then to the
                     ' password box.
                     PressKey(frm, Keys.ShiftKey)
                     Answers.Enqueue(PickMaster(2))
                     Answers.Enqueue(TypeAndOK("1"))
                     ClickFkey(frm, 1)
                     Assert.Equal({"パスワードが違います。担当者入力できません"}, Messages)
                     ' A wrong password leaves staff 1 in the header and in the global staff
                     ' setting.
                     Assert.Equal({"1", 1L}, {frm.CntHP.mcntHP_NAME(8), glngIni担当者})

                     PressKey(frm, Keys.ShiftKey)
                     Answers.Enqueue(PickMaster(2))
                     Answers.Enqueue(TypeAndOK("1234"))
                     ClickFkey(frm, 1)
                     Assert.Equal({"00002", "佐藤 花子"}, {frm.CntHP.mcntHP_NAME(8), frm.CntHP.mcntHP_NAME(9)})
                     ' The right password switches to staff 2, shown zero-padded as 00002, and
                     ' takes that staff's level 9.
                     Assert.Equal({2L, 9}, {glngIni担当者, CLng(gintIni担当Level)})
                 End Sub)
    End Sub

    <Fact>
    Public Sub NnsTextBox_CheckRules()
        WithForm(Sub(frm)
                     ' 掛率: 0–100, 2 decimals, no minus, shown as #0.00; empty takes the default "0".
                     Assert.Equal({"12.50", Nothing, Nothing, Nothing}, {"12.5", "100.01", "1.234", "-1"}.Select(Function(s) frm.txt掛率.fncCheck(s)))
                     Enter(frm.txt掛率, "", frm.txtMaker)
                     Assert.Equal("0.00", frm.txt掛率.Text)
                     ' 処理日付: eight digits or yyyy/MM/dd of a real day.
                     Assert.Equal({"2026/12/15", "2026/12/15", Nothing}, {"20261215", "2026/12/15", "20261332"}.Select(Function(s) frm.txtSDate.fncCheck(s)))
                     ' 備考: at most 40 Shift_JIS bytes.
                     Assert.Equal({New String("あ"c, 20), Nothing}, {New String("あ"c, 20), New String("あ"c, 20) & "a"}.Select(Function(s) frm.txtBiko.fncCheck(s)))
                     ' A refused value keeps the focus and marks the box.
                     Enter(frm.txt値引率, "101", frm.txtMaker)
                     Assert.True(frm.txt値引率.NnsErrValue)
                     Assert.Same(frm.txt値引率, frm.ActiveControl)
                 End Sub)
    End Sub
End Class
