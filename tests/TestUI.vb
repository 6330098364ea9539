' Test helper: runs the program's form on one UI thread, answers its modal dialogs, reloads the
' sample database.
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports MySqlConnector

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module TestUI
    Private mctlUI As Control
    ''' <summary>What the next modal dialogs get, in order; an unexpected one is cancelled.</summary>
    Public ReadOnly Answers As New Queue(Of Action(Of Form))
    ''' <summary>The text of every message box shown.</summary>
    Public ReadOnly Messages As New List(Of String)

    ''' <summary>Runs act on the UI thread (started on first use) and rethrows what it threw.</summary>
    Public Sub OnUI(ByVal act As Action)
        If mctlUI Is Nothing Then
            Dim evt As New ManualResetEvent(False)
            Dim thd As New Thread(Sub()
                                      mctlUI = New Control
                                      mctlUI.CreateControl()
                                      Dim tmr As New Windows.Forms.Timer With {.Interval = 50}
                                      AddHandler tmr.Tick, AddressOf subAnswer
                                      tmr.Start()
                                      evt.Set()
                                      Application.Run()
                                  End Sub) With {.IsBackground = True}
            thd.SetApartmentState(ApartmentState.STA)
            thd.Start()
            evt.WaitOne()
        End If
        Dim exc As Exception = Nothing
        mctlUI.Invoke(Sub()
                          Try
                              act()
                          Catch ex As Exception
                              exc = ex
                          End Try
                      End Sub)
        If exc IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(exc).Throw()
    End Sub

    Private Sub subAnswer(sender As Object, e As EventArgs)
        For Each frm As Form In Application.OpenForms
            If frm.Visible AndAlso frm.Modal AndAlso frm.Tag IsNot "answered" Then
                ' A dialog that is shown again (the program keeps some) is answered again.
                frm.Tag = "answered"
                AddHandler frm.VisibleChanged, Sub() If Not frm.Visible Then frm.Tag = Nothing
                Dim fld As FieldInfo = frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                If fld IsNot Nothing Then Messages.Add(CStr(fld.GetValue(frm)))
                Try
                    If Answers.Count > 0 Then Answers.Dequeue()(frm) Else frm.DialogResult = DialogResult.Cancel
                Catch ex As Exception
                    Messages.Add(ex.Message)
                    frm.DialogResult = DialogResult.Cancel
                End Try
                Exit For
            End If
        Next
    End Sub

    ''' <summary>An answer: close the dialog with dlg.</summary>
    Public Function Reply(ByVal dlg As DialogResult) As Action(Of Form)
        Return Sub(frm) frm.DialogResult = dlg
    End Function

    ''' <summary>Lets the form process its pending messages for intMs milliseconds.</summary>
    Public Sub Pump(Optional ByVal intMs As Integer = 300)
        Dim dtmEnd As DateTime = Now.AddMilliseconds(intMs)
        Do While Now < dtmEnd
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>A folder of the source tree (db, …), found upward from the test's folder.</summary>
    Public Function RepoPath(ByVal strName As String) As String
        Dim strDir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(strDir, strName))
            strDir = Path.GetDirectoryName(strDir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return Path.Combine(strDir, strName)
    End Function

    ''' <summary>Runs SQL against the sample database (the program's own connection string).</summary>
    Public Function Sql(ByVal strSQL As String) As DataTable
        Dim dtb As New DataTable
        Dim ini As New clsCommDB.mclsCommDB With {.mstrPATH = AppDomain.CurrentDomain.BaseDirectory}
        ini.pfc共通開始(Nothing)
        Using cnn As New MySqlConnection(ini.Xml初期設定.Xmlオラクル & ";AllowUserVariables=true"), da As New MySqlDataAdapter(strSQL, cnn)
            da.Fill(dtb)
        End Using
        Return dtb
    End Function

    ''' <summary>The program's common settings file (F1 writes the staff back into it).</summary>
    Public ReadOnly IniFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "共通設定.xml")

    ''' <summary>Puts the settings file back as the source tree has it.</summary>
    Public Sub ResetIni()
        File.Copy(Path.Combine(RepoPath("src"), "INI", "共通設定.xml"), IniFile, True)
    End Sub

    ''' <summary>Reloads the sample database.</summary>
    Public Sub ResetDB()
        Sql(File.ReadAllText(Path.Combine(RepoPath("db"), "schema.sql")) & File.ReadAllText(Path.Combine(RepoPath("db"), "data.sql")))
    End Sub

    ''' <summary>A private member of the program (a handler, a field) by name.</summary>
    Public Function Invoke(ByVal obj As Object, ByVal strName As String, ParamArray args() As Object) As Object
        Return obj.GetType().GetMethod(strName, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(obj, args)
    End Function

    ''' <summary>Starts the program's form as the program shows it, after a fresh database; startAnswers answer the dialogs of its start.</summary>
    Public Function StartForm(Optional ByVal blnFreshDB As Boolean = True, Optional ByVal startAnswers() As Action(Of Form) = Nothing) As frmH0315MH
        If blnFreshDB Then ResetDB()
        ResetIni()
        Messages.Clear()
        Answers.Clear()
        If startAnswers IsNot Nothing Then Array.ForEach(startAnswers, AddressOf Answers.Enqueue)
        Dim frm As New frmH0315MH
        frm.Show()
        Pump(800)
        Return frm
    End Function

    ''' <summary>Runs act on the program's form, started after a fresh database (then strSQL), and closes it.</summary>
    Public Sub WithForm(ByVal act As Action(Of frmH0315MH), Optional ByVal strSQL As String = Nothing, Optional ByVal startAnswers() As Action(Of Form) = Nothing)
        OnUI(Sub()
                 ResetDB()
                 If strSQL IsNot Nothing Then Sql(strSQL)
                 Dim frm = StartForm(False, startAnswers)
                 Try
                     act(frm)
                 Finally
                     frm.Close()
                 End Try
             End Sub)
    End Sub

    ''' <summary>Presses a key on the form (function keys go through the key bar as the program's KeyDown does).</summary>
    Public Sub PressKey(ByVal ctl As Control, ByVal key As Keys)
        Invoke(ctl, "OnKeyDown", New KeyEventArgs(key))
    End Sub
End Module

Public Module TestForm
    ''' <summary>Types strText into a box and leaves it for ctlNext, as a user does.</summary>
    Public Sub Enter(ByVal txt As Control, ByVal strText As String, ByVal ctlNext As Control)
        txt.Focus()
        txt.Text = strText
        ctlNext.Focus()
        Pump(100)
    End Sub

    ''' <summary>A dialog answer: pick the row of code lngCD in the master search dialog and press OK.</summary>
    Public Function PickMaster(ByVal lngCD As Long) As Action(Of Form)
        Return Sub(frm)
                   Dim dgv = frm.Controls.OfType(Of DataGridView)().First()
                   dgv.CurrentCell = dgv.Rows.Cast(Of DataGridViewRow)().First(Function(r) CLng(r.Cells(0).Value) = lngCD).Cells(0)
                   frm.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
               End Sub
    End Function

    ''' <summary>A dialog answer: pick label layout intNo in the label list and press OK.</summary>
    Public Function PickLabel(ByVal intNo As Integer) As Action(Of Form)
        Return Sub(frm)
                   Dim lst = frm.Controls.OfType(Of ListBox)().First()
                   lst.SelectedItem = lst.Items.Cast(Of String)().First(Function(s) Val(Trim(s)) = intNo)
                   frm.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
               End Sub
    End Function

    ''' <summary>A dialog answer: type strText into the dialog's text box and press OK.</summary>
    Public Function TypeAndOK(ByVal strText As String) As Action(Of Form)
        Return Sub(frm)
                   frm.Controls.OfType(Of TextBox)().First().Text = strText
                   frm.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
               End Sub
    End Function

    ''' <summary>Picks row intIndex of a combo with the mouse, through Mono's own drop-down list: the combo is focused and opened, and the button is released on the row.</summary>
    Public Sub PickCombo(ByVal cbo As ComboBox, ByVal intIndex As Integer)
        cbo.Focus()
        cbo.DroppedDown = True
        Dim lst As Object = GetType(ComboBox).GetField("listbox_ctrl", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(cbo)
        Invoke(lst, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, cbo.ItemHeight * intIndex + 2, 0))
    End Sub

    ''' <summary>Clicks function-key button intI (1–12) of the key bar with the mouse.</summary>
    Public Sub ClickFkey(ByVal frm As frmH0315MH, ByVal intI As Integer)
        Dim btn = frm.CntFP.Controls.OfType(Of Button)().First(Function(b) CInt(b.Tag) = intI)
        Invoke(btn, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
        Invoke(btn, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
        Pump(100)
    End Sub
End Module

Public Module TestGrid
    ''' <summary>The DataGridView inside the grid stand-in.</summary>
    Public Function Inner(ByVal frm As frmH0315MH) As DataGridView
        Return frm.mrsMeisai.Controls.OfType(Of DataGridView)().First()
    End Function

    ''' <summary>Fills the key fields and presses Enter in 品番, as a user loads an item.</summary>
    Public Sub LoadItem(ByVal frm As frmH0315MH, ByVal strHinban As String, Optional ByVal str掛率 As String = "0",
                        Optional ByVal strMaker As String = "10")
        Enter(frm.txtSDate, "20261215", frm.txtTanto)
        Enter(frm.txt掛率, str掛率, frm.txtMaker)
        Enter(frm.txtMaker, strMaker, frm.txtHinban)
        frm.txtHinban.Text = strHinban
        PressKey(frm.txtHinban, Keys.Enter)
        Pump(100)
    End Sub

    ''' <summary>A column of the grid, row by row.</summary>
    Public Function Column(ByVal frm As frmH0315MH, ByVal strCell As String) As Object()
        Return Enumerable.Range(0, frm.mrsMeisai.RowCount).Select(Function(i) frm.mrsMeisai(i, strCell).Value).ToArray()
    End Function

    ''' <summary>Starts an edit of a cell with the first key typed.</summary>
    Public Function BeginEdit(ByVal frm As frmH0315MH, ByVal intRow As Integer, ByVal strCell As String) As Control
        frm.mrsMeisai.Focus()
        frm.mrsMeisai.CurrentCellPosition = New GrapeCity.Win.MultiRow.CellPosition(intRow, strCell)
        Inner(frm).BeginEdit(True)
        Return frm.mrsMeisai.EditingControl
    End Function

    ''' <summary>Types strValue into a cell and presses Enter.</summary>
    Public Sub EditCell(ByVal frm As frmH0315MH, ByVal intRow As Integer, ByVal strCell As String, ByVal strValue As String)
        BeginEdit(frm, intRow, strCell).Text = strValue
        GrapeCity.Win.MultiRow.SelectionActions.MoveToNextCell.Execute(frm.mrsMeisai)
        Pump(100)
    End Sub

    ''' <summary>Presses a key in a cell: the grid's window gets the key message (WM_KEYDOWN), as from the keyboard.</summary>
    Public Sub KeyInCell(ByVal frm As frmH0315MH, ByVal intRow As Integer, ByVal strCell As String, ByVal key As Keys)
        BeginEdit(frm, intRow, strCell)
        Invoke(Inner(frm), "WndProc", Message.Create(Inner(frm).Handle, &H100, New IntPtr(key), IntPtr.Zero))
        Pump()
    End Sub

    ''' <summary>Clicks the content of a cell (the 取消 tick box).</summary>
    Public Sub ClickCell(ByVal frm As frmH0315MH, ByVal intRow As Integer, ByVal strCell As String)
        Invoke(Inner(frm), "OnCellContentClick", New DataGridViewCellEventArgs(Inner(frm).Columns(strCell).Index, intRow))
        Pump(100)
    End Sub
End Module
