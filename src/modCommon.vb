Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.Text

''' <summary>
''' The suite's common module as this program uses it: function-key numbers, the master tables and
''' their loaders, code/number helpers, rounding and tax, and the calendar dialog.
''' </summary>
Module modCommon

    Public Const C_Fkey_F1 As Integer = 1
    Public Const C_Fkey_F2 As Integer = 2
    Public Const C_Fkey_F3 As Integer = 3
    Public Const C_Fkey_F4 As Integer = 4
    Public Const C_Fkey_F5 As Integer = 5
    Public Const C_Fkey_F6 As Integer = 6
    Public Const C_Fkey_F7 As Integer = 7
    Public Const C_Fkey_F8 As Integer = 8
    Public Const C_Fkey_F9 As Integer = 9
    Public Const C_Fkey_F10 As Integer = 10
    Public Const C_Fkey_F11 As Integer = 11
    Public Const C_Fkey_F12 As Integer = 12

    '各マスター(CD, NM)
    Public gdtbTENPO As New DataTable
    ''' <summary>
    ''' Each table is read as a (CD, NM) pair: fncGetNM_MyTable and the combo fill both index the
    ''' columns "CD" and "NM".
    ''' </summary>
    Public gdtbTANTO As New DataTable
    Public gdtbBUMON As New DataTable
    Public gdtbMAKER As New DataTable
    Public gdtbSIIRE As New DataTable
    Public gdtb季節 As New DataTable
    Public gdtbColor As New DataTable
    Public gdtbSIZE As New DataTable

    ''' <summary>
    ''' Both a code that is not numeric and a code absent from the table return this text, so a
    ''' caller cannot tell the two cases apart.
    ''' </summary>
    Private Const C_未登録 As String = "未登録"

    '==============================================================================================
    ' マスター読込 : the table from its master; the combo, when given, in the same row order.
    '==============================================================================================
    Private Sub subMF_Index_Get(ByVal obj As clsCommDB.mclsMaster, ByVal dtb As DataTable, ByRef ctrlCombo As ComboBox)
        ' The company is set on the shared master object before every read, so the read uses
        ' gintIni会社 as it stands at call time.
        obj.mintKAISYA = gintIni会社
        obj.fnc一覧_get(dtb)
        If ctrlCombo Is Nothing Then Exit Sub
        ' The combo is rebuilt from scratch in the table's row order, so item i matches
        ' dtb.Rows(i). A row with CD 3 and NM "abc" shows as "3 abc".
        ctrlCombo.Items.Clear()
        For Each drw As DataRow In dtb.Rows
            ctrlCombo.Items.Add(drw("CD").ToString() & " " & drw("NM").ToString())
        Next
    End Sub

    ''' <summary>
    ''' Pass Nothing to load only gdtbTENPO without filling a combo. The other four wrappers work
    ''' the same way with their own object and table.
    ''' </summary>
    Public Sub subMF_Index_Get_Tenpo(ByRef ctrlCombo As ComboBox)
        subMF_Index_Get(gobjTenpo, gdtbTENPO, ctrlCombo)
    End Sub

    Public Sub subMF_Index_Get_Tanto(ByRef ctrlCombo As ComboBox)
        subMF_Index_Get(gobjTanto, gdtbTANTO, ctrlCombo)
    End Sub

    Public Sub subMF_Index_Get_Bumon(ByRef ctrlCombo As ComboBox)
        subMF_Index_Get(gobjBumon, gdtbBUMON, ctrlCombo)
    End Sub

    Public Sub subMF_Index_Get_Maker(ByRef ctrlCombo As ComboBox)
        subMF_Index_Get(gobjMaker, gdtbMAKER, ctrlCombo)
    End Sub

    Public Sub subMF_Index_Get_Siire(ByRef ctrlCombo As ComboBox)
        subMF_Index_Get(gobjSiire, gdtbSIIRE, ctrlCombo)
    End Sub

    ''' <summary>Name-master rows of one main key (3 season, 6 size, 8 colour).</summary>
    Public Sub subMF_Index_Get_その他名(ByRef dtb As DataTable, ByVal intMain As Integer)
        ' As in subMF_Index_Get, the company number is set before the name-master list is read
        ' into dtb.
        gobjSName.mintKAISYA = gintIni会社
        gobjSName.fncその他名_List(dtb, intMain)
    End Sub

    ''' <summary>The name of a code in a (CD, NM) table; "未登録" when absent.</summary>
    Public Function fncGetNM_MyTable(ByVal dtb As DataTable, ByVal objCD As Object) As String
        Dim lngCD As Long
        ' The code is compared as a number, so "0012" matches a row whose CD is 12. Nothing
        ' becomes "" through CStr, fails the parse and gives 未登録.
        If Not Long.TryParse(CStr(objCD), lngCD) Then Return C_未登録
        For Each drw As DataRow In dtb.Rows
            ' The scan stops at the first match, so if a code appears twice, the earlier row's
            ' name wins.
            If CLng(drw("CD")) = lngCD Then Return drw("NM").ToString()
        Next
        Return C_未登録
    End Function

    ''' <summary>Text such as "2026/12/15", "1,234" or "42" to a number; not numeric gives 0.</summary>
    Public Function fncCheck_CLng(ByVal strValue As String) As Long
        Dim dec As Decimal
        ' "" & strValue turns Nothing into "". Removing slashes and commas maps "2026/12/15" to
        ' 20261215 and "1,234" to 1234. Fractions are truncated toward zero: "12.9" gives 12 and
        ' "-3.5" gives -3.
        If Decimal.TryParse(("" & strValue).Replace("/", "").Replace(",", ""), dec) Then Return CLng(Decimal.Truncate(dec))
        Return 0
    End Function

    Public Function fncCheck_CInt(ByVal strValue As String) As Integer
        ' CInt throws OverflowException for a result outside the Integer range, for example
        ' "3,000,000,000".
        Return CInt(fncCheck_CLng(strValue))
    End Function

    '==============================================================================================
    ' 端数処理 : 0 cut, 1 round half up, 2 round up (away from zero for negatives alike).
    '==============================================================================================
    Public Function fncRound(ByVal dec As Decimal, ByVal intDigits As Integer, ByVal intMode As Integer) As Decimal
        ' The value is scaled so the wanted digit becomes the units digit. With intDigits 2, 1.235
        ' becomes 123.5, mode 1 rounds it to 124, and the result is 1.24. Mode 2 turns -1.231 into
        ' -124, giving -1.24. Any mode other than 1 or 2 truncates.
        Dim decFactor As Decimal = CDec(10 ^ intDigits)
        Dim decValue As Decimal = dec * decFactor
        Select Case intMode
            Case 1
                decValue = Math.Round(decValue, MidpointRounding.AwayFromZero)
            Case 2
                decValue = If(decValue < 0, Math.Floor(decValue), Math.Ceiling(decValue))
            Case Else
                decValue = Decimal.Truncate(decValue)
        End Select
        Return decValue / decFactor
    End Function

    ''' <summary>The tax-included amount, at the rate in force on intDate for the department's tax class.</summary>
    Public Function fncGet税込額(ByVal dec税抜 As Decimal, ByVal int端数処理 As Integer, ByVal intBUMON As Integer, ByVal intDate As Integer) As Decimal
        gobjTaxmf.mintKAISYA = gintIni会社
        ' The rate is used as a percentage. For example, 999 at rate 8 gives 1078.92, which
        ' becomes 1078 with mode 0 and 1079 with mode 1 or 2.
        Return fncRound(dec税抜 * (100 + gobjTaxmf.fnc税率_get(intBUMON, intDate)) / 100, 0, int端数処理)
    End Function

    ''' <summary>The longest head of str that fits intBytes Shift_JIS bytes, never half a character.</summary>
    Public Function fncTrimByteSize(ByVal str As String, ByVal intBytes As Integer) As String
        Dim enc As Encoding = Encoding.GetEncoding("shift_jis")
        Dim intLen As Integer = 0
        Dim intSum As Integer = 0
        Do While intLen < ("" & str).Length
            ' Bytes are counted one character at a time. With 3 bytes, "ABあ" stops at あ (running
            ' total 4), so the result is "AB". An intBytes of 0 or less gives "".
            intSum += enc.GetByteCount(str.Substring(intLen, 1))
            If intSum > intBytes Then Exit Do
            intLen += 1
        Loop
        ' "" & str lets Nothing through as an empty result. The loop never touches str when it is
        ' Nothing, because the length test fails first.
        Return ("" & str).Substring(0, intLen)
    End Function

    ''' <summary>
    ''' A month calendar opening at the box's date (today when empty). A picked day is written as
    ''' yyyy/MM/dd and gives True; Esc gives False and leaves the box as it was.
    ''' </summary>
    Public Function subShowCalendar(ByVal sender As Object, ByVal frmOwner As Form) As Boolean
        Dim txt As Control = CType(sender, Control)
        Dim dtmPick As DateTime
        ' Text that does not parse opens on today. Today has no time part, so the highlight test
        ' further down can match it.
        If Not DateTime.TryParse(txt.Text, dtmPick) Then dtmPick = Today
        Dim dtmMonth As New DateTime(dtmPick.Year, dtmPick.Month, 1)
        Using frm As New Form With {.Text = "カレンダー", .FormBorderStyle = FormBorderStyle.FixedToolWindow,
                                    .StartPosition = FormStartPosition.CenterParent, .ClientSize = New Size(7 * 34 + 8, 7 * 28 + 12)}
            Dim lblMonth As New Label With {.TextAlign = ContentAlignment.MiddleCenter, .Bounds = New Rectangle(40, 4, 7 * 34 - 72, 24)}
            Dim btnPrev As New Button With {.Text = "<", .Bounds = New Rectangle(4, 4, 32, 24), .TabStop = False}
            Dim btnNext As New Button With {.Text = ">", .Bounds = New Rectangle(7 * 34 - 28, 4, 32, 24), .TabStop = False}
            ' This zero-size button exists only to be the form's CancelButton, so that Esc closes
            ' the calendar with Cancel.
            Dim btnCancel As New Button With {.DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(0, 0, 0, 0)}
            ' The grid has 42 buttons, 6 weeks of 7 days, which covers any month once the grid
            ' starts on the Sunday on or before the 1st.
            Dim btnDay(41) As Button
            Dim subDraw As Action = Sub()
                                        lblMonth.Text = Format(dtmMonth, "yyyy年 M月")
                                        ' Sunday's DayOfWeek is 0, so column 0 is Sunday and is
                                        ' drawn in red. If the 1st falls on a Wednesday (3), the
                                        ' grid starts 3 days earlier.
                                        Dim dtmFirst As DateTime = dtmMonth.AddDays(-dtmMonth.DayOfWeek)
                                        For intI As Integer = 0 To 41
                                            Dim dtmDay As DateTime = dtmFirst.AddDays(intI)
                                            btnDay(intI).Text = dtmDay.Day.ToString()
                                            btnDay(intI).Tag = dtmDay
                                            btnDay(intI).ForeColor = If(dtmDay.Month <> dtmMonth.Month, Color.Gray, If(intI Mod 7 = 0, Color.Red, Color.Black))
                                            ' A day gets focus only when it equals dtmPick
                                            ' exactly. When the picked day is not among the 42
                                            ' shown, focus is left where it was.
                                            If dtmDay = dtmPick Then frm.ActiveControl = btnDay(intI)
                                        Next
                                    End Sub
            For intI As Integer = 0 To 41
                ' Button intI sits in column intI Mod 7 and row intI \ 7. Button 9 is at column 2,
                ' row 1, which is (72, 60).
                btnDay(intI) = New Button With {.Bounds = New Rectangle(4 + (intI Mod 7) * 34, 32 + (intI \ 7) * 28, 32, 26)}
                AddHandler btnDay(intI).Click, Sub(s As Object, e As EventArgs)
                                                   ' The lambda writes the captured dtmPick, which is
                                                   ' read after ShowDialog returns. Gray days of the
                                                   ' neighbouring months can be picked too, because
                                                   ' each button's Tag holds its real date.
                                                   dtmPick = CDate(CType(s, Button).Tag)
                                                   frm.DialogResult = DialogResult.OK
                                               End Sub
            Next
            AddHandler btnPrev.Click, Sub()
                                          ' dtmMonth stays on day 1, so stepping a month never
                                          ' overflows into a later one.
                                          dtmMonth = dtmMonth.AddMonths(-1)
                                          subDraw()
                                      End Sub
            AddHandler btnNext.Click, Sub()
                                          dtmMonth = dtmMonth.AddMonths(1)
                                          subDraw()
                                      End Sub
            frm.Controls.AddRange({lblMonth, btnPrev, btnNext, btnCancel})
            frm.Controls.AddRange(btnDay)
            frm.CancelButton = btnCancel
            ' The grid is drawn once before showing, so it opens on the box's month.
            subDraw()
            ' Returning inside the Using block still disposes the form, and the box's text is left
            ' as it was.
            If frm.ShowDialog(frmOwner) <> DialogResult.OK Then Return False
        End Using
        ' This runs after the form is disposed. Only the caller's control and the captured date
        ' are used here.
        txt.Text = Format(dtmPick, "yyyy/MM/dd")
        Return True
    End Function

    ''' <summary>The printer to use: strName when it is installed, else the default printer.</summary>
    Public Function fncCheckPrinter(ByVal strName As String) As String
        ' Any exception while listing printers gives "", which differs from the default printer's
        ' name.
        Try
            For Each strPrinter As String In PrinterSettings.InstalledPrinters
                If strPrinter = strName Then Return strName
            Next
            ' A name that matches no installed printer exactly, including a case difference or an
            ' empty name, falls back to the default printer.
            Return New PrinterSettings().PrinterName
        Catch ex As Exception
            Return ""
        End Try
    End Function
End Module
