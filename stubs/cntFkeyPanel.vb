' Stand-in for the suite's function-key bar control (cntFkeyPanel). Written for this program from
' its callers; not the suite's own code.
Namespace cntFkeyPanel
    Public Class cntFkeyPanel
        Inherits UserControl

        ''' <summary>A key button that never takes the focus, so the field being edited keeps it.</summary>
        Private Class FkeyButton
            Inherits Button
            Public Sub New()
                SetStyle(ControlStyles.Selectable, False)
                TabStop = False
            End Sub
        End Class

        Public Event cntFkey_Down(ByVal intI As Integer)
        Public Event cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer)

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        Public mcntFPintPbar(1) As Integer

        Private mbtnKey(12) As FkeyButton
        Private mlblMsg As New Label
        Private mpbr As New ProgressBar
        ''' <summary>0 while keys 1–12 are shown, 12 while the Shift keys 13–24 are.</summary>
        Private mintShift As Integer

        Public Sub New()
            mlblMsg.SetBounds(4, 4, 760, 28)
            mlblMsg.BorderStyle = BorderStyle.Fixed3D
            mlblMsg.TextAlign = ContentAlignment.MiddleLeft
            mpbr.SetBounds(768, 4, 236, 28)
            Controls.Add(mlblMsg)
            Controls.Add(mpbr)
            For intI As Integer = 1 To 12
                Dim btn As New FkeyButton
                btn.SetBounds(4 + (intI - 1) * 84, 40, 80, 52)
                btn.Tag = intI
                AddHandler btn.MouseDown, AddressOf btn_MouseDown
                AddHandler btn.MouseUp, AddressOf btn_MouseUp
                mbtnKey(intI) = btn
                Controls.Add(btn)
            Next
        End Sub

        Public Sub mcntFP_Init()
            For intI As Integer = 0 To 24
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = SystemColors.Control
                mcntFPcolFColor(intI) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
            cntsubFP_Disp(1)
        End Sub

        ''' <summary>1: keys F1–F12, 2: the Shift keys 13–24, 5: the message, 6: the progress bar.</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1, 2
                    mintShift = If(intMode = 2, 12, 0)
                    For intI As Integer = 1 To 12
                        Dim intF As Integer = intI + mintShift
                        With mbtnKey(intI)
                            .Text = mcntFPstrL_NAME(intF) & vbCrLf & mcntFPstrB_NAME(intF)
                            .BackColor = mcntFPcolBColor(intF)
                            .ForeColor = mcntFPcolFColor(intF)
                            .Enabled = mcntFPintF_FUNC(intF)
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    mpbr.Maximum = Math.Max(mcntFPintPbar(0), 0)
                    mpbr.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), mpbr.Maximum)
            End Select
        End Sub

        ''' <summary>Raises cntFkey_Down for F-key intI (1–12, 13–24 with Shift held) when it is enabled.</summary>
        Public Sub cntFkey_Down_Chk(ByVal intI As Integer)
            If intI <= 12 AndAlso (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then intI += 12
            If intI >= 1 AndAlso intI <= 24 AndAlso mcntFPintF_FUNC(intI) Then RaiseEvent cntFkey_Down(intI)
        End Sub

        Private Sub btn_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left Then RaiseEvent cntFkey_Mouse(True, CInt(CType(sender, Control).Tag) + mintShift)
        End Sub

        Private Sub btn_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
            If e.Button <> MouseButtons.Left Then Exit Sub
            Dim btn As Control = CType(sender, Control)
            Dim intF As Integer = CInt(btn.Tag) + mintShift
            ' The key's job runs while the button still counts as pressed; the release comes after.
            If btn.ClientRectangle.Contains(e.Location) AndAlso mcntFPintF_FUNC(intF) Then RaiseEvent cntFkey_Down(intF)
            RaiseEvent cntFkey_Mouse(False, intF)
        End Sub
    End Class
End Namespace
