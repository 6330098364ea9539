' Stand-in for the suite's header bar control (cntHaedPanel). Written for this program from its
' callers; not the suite's own code.
Namespace cntHaedPanel
    Public Class cntHeadPanel
        Inherits UserControl

        ''' <summary>0 title, 1 program id, 2 version, 3/4 store, 5/6 terminal, 7/8/9 staff.</summary>
        Public mcntHP_NAME(9) As String
        Private mlblName(9) As Label

        Public Sub New()
            Dim intX() As Integer = {4, 700, 860, 264, 344, 424, 504, 584, 664, 744}
            For intI As Integer = 0 To 9
                mlblName(intI) = New Label With {.AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft}
                If intI = 0 Then
                    mlblName(intI).SetBounds(4, 8, 690, 32)
                    mlblName(intI).Font = New Font(Font.FontFamily, 18.0!, FontStyle.Bold)
                ElseIf intI <= 2 Then
                    mlblName(intI).SetBounds(intX(intI), 12, 150, 24)
                Else
                    mlblName(intI).SetBounds(intX(intI), 44, If(intI = 9, 260, 80), 24)
                End If
                Controls.Add(mlblName(intI))
            Next
        End Sub

        Public Sub mcntHP_Init()
            For intI As Integer = 0 To 9
                mcntHP_NAME(intI) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            For intI As Integer = 0 To 9
                mlblName(intI).Text = mcntHP_NAME(intI)
            Next
        End Sub
    End Class
End Namespace
