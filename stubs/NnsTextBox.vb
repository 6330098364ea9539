' Stand-in for the suite's input box control (NnsTextBox). Written for this program from the
' properties its Designer sets; not the suite's own code.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Text

Namespace NnsTextBox
    Public Class NnsTextBox
        Inherits TextBox

        Public Enum USE_MODE
            全て = 0
            数値 = 1
            日付 = 2
        End Enum
        Public Enum CHAR_MODE
            全て = 0
        End Enum

        ''' <summary>Turns the leaving check off for every box at once (while F1, F3 or Shift+F1 is pressed).</summary>
        Public Shared NnsExitCheckSh As Boolean = True

        Public Property NnsMode As USE_MODE = USE_MODE.全て
        Public Property NnsCharMode As CHAR_MODE = CHAR_MODE.全て
        Public Property NnsDecimal As Integer
        Public Property NnsDefault As String = ""
        Public Property NnsErrValue As Boolean
        Public Property NnsExitCheck As Boolean = True
        Public Property NnsFormat As String = ""
        Public Property NnsMaxByte As Integer = 32767
        Public Property NnsMaxValue As Decimal = Decimal.MaxValue
        Public Property NnsMinValue As Decimal = Decimal.MinValue
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean = True
        Public Property NnsOnlyChar As String = ""
        Public Property NnsSelAll As Boolean = True
        Public Property Nnsﾏｲﾅｽ As Boolean

        ''' <summary>Set on entry, so a click that brings the focus selects all too.</summary>
        Private mblnEntered As Boolean

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            If NnsSelAll Then SelectAll()
            mblnEntered = NnsSelAll
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If mblnEntered AndAlso SelectionLength = 0 Then SelectAll()
            mblnEntered = False
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Enter AndAlso NnsNextFocus AndAlso Not e.Handled Then
                e.SuppressKeyPress = True
                FindForm()?.SelectNextControl(Me, True, True, True, True)
            End If
        End Sub

        Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
            If NnsExitCheck AndAlso NnsExitCheckSh Then
                If Text = "" Then Text = NnsDefault
                Dim strValue As String = fncCheck(Text)
                NnsErrValue = strValue Is Nothing
                If NnsErrValue Then
                    If NnsMsg <> "" Then MessageBox.Show(NnsMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    e.Cancel = True
                    SelectAll()
                Else
                    Text = strValue
                End If
            End If
            MyBase.OnValidating(e)
        End Sub

        ''' <summary>The text as it is shown when strText is good for the box; Nothing when it is refused.</summary>
        Public Function fncCheck(ByVal strText As String) As String
            If strText = "" Then Return strText
            Select Case NnsMode
                Case USE_MODE.数値
                    Dim dec As Decimal
                    If Not Decimal.TryParse(strText.Replace(",", ""), NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint,
                                            CultureInfo.InvariantCulture, dec) Then Return Nothing
                    If dec < NnsMinValue OrElse dec > NnsMaxValue OrElse (dec < 0 AndAlso Not Nnsﾏｲﾅｽ) Then Return Nothing
                    If Decimal.Round(dec, NnsDecimal) <> dec Then Return Nothing
                    Return If(NnsFormat = "", strText, dec.ToString(NnsFormat))
                Case USE_MODE.日付
                    Dim dtm As DateTime
                    If Not DateTime.TryParseExact(strText, {"yyyyMMdd", "yyyy/MM/dd"}, CultureInfo.InvariantCulture, DateTimeStyles.None, dtm) Then Return Nothing
                    Return dtm.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
                Case Else
                    If Encoding.GetEncoding("shift_jis").GetByteCount(strText) > NnsMaxByte Then Return Nothing
                    Return strText
            End Select
        End Function
    End Class
End Namespace
