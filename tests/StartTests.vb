Imports System.IO

Public Class StartTests
    <Fact>
    Public Sub Start_ShowsStaffKeysAndMasters()
        ' At start staff 1 from the settings file is shown, F1 and F3 are on while F5 and F12 stay
        ' off until a load, the combo lists both staff, the slip line limit is 50 and the date box
        ' has the focus.
        WithForm(Sub(frm)
                     Assert.Equal({"1", "山田 太郎"}, {frm.CntHP.mcntHP_NAME(8), frm.CntHP.mcntHP_NAME(9)})
                     Assert.True(frm.CntFP.mcntFPintF_FUNC(1) AndAlso frm.CntFP.mcntFPintF_FUNC(3))
                     Assert.False(frm.CntFP.mcntFPintF_FUNC(5) OrElse frm.CntFP.mcntFPintF_FUNC(12))
                     Assert.Equal({"1 山田 太郎", "2 佐藤 花子"}, frm.cboTanto.Items.Cast(Of String)())
                     Assert.Equal(50, gintMAX仕入伝票行)
                     Assert.Same(frm.txtSDate, frm.ActiveControl)
                     Assert.Empty(Messages)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Start_UnknownStaffIsPickedFromTheStaffList()
        ' Staff 1 of the settings is not in the master: the staff list opens, and again after a wrong password.
        WithForm(Sub(frm)
                     ' Answers in order: staff 2 from the list, wrong password 1, OK on the error,
                     ' staff 2 again, then the right password 1234.
                     Assert.Equal({"2", "佐藤 花子"}, {frm.CntHP.mcntHP_NAME(8), frm.CntHP.mcntHP_NAME(9)})
                     Assert.Equal({"パスワードが違います。担当者入力できません"}, Messages)
                 End Sub, "delete from TANTO where CD = 1",
                 {PickMaster(2), TypeAndOK("1"), Reply(DialogResult.OK), PickMaster(2), TypeAndOK("1234")})
    End Sub

    <Fact>
    Public Sub F3_ClearsKeysAndGrid()
        WithForm(Sub(frm)
                     LoadItem(frm, "A100")
                     PressKey(frm, Keys.F3)
                     ' F3 empties the maker and item boxes and the grid, and the quantity total
                     ' goes back to 0.
                     Assert.Equal({"", "", "0"}, {frm.txtMaker.Text, frm.txtHinban.Text, frm.lblTkosu.Text})
                     Assert.Equal(0, frm.mrsMeisai.RowCount)
                 End Sub)
    End Sub

    <Fact>
    Public Sub F1_ClosesAndWritesStaffBack()
        OnUI(Sub()
                 Dim frm = StartForm()
                 PressKey(frm, Keys.F1)
                 Pump()
                 ' The settings file is read only after OnUI returns, once the closed form has
                 ' written it.
                 Assert.True(frm.IsDisposed)
             End Sub)
        ' Staff 1's level in TANTO is 1; the file started with 0.
        Assert.Contains("<Xml担当Level>1</Xml担当Level>", File.ReadAllText(IniFile))
    End Sub

    <Fact>
    Public Sub F1_ClickedClosesPastARefusedValue()
        OnUI(Sub()
                 Dim frm = StartForm()
                 frm.txt値引率.Focus()
                 frm.txt値引率.Text = "150"
                 ClickFkey(frm, 1)
                 ' Clicking F1 with 150 in 値引率 closes the form without the value check's message.
                 Assert.True(frm.IsDisposed)
                 Assert.Empty(Messages)
             End Sub)
    End Sub
End Class
