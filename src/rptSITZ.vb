Option Strict Off
Option Explicit On

Imports GrapeCity.ActiveReports

''' <summary>
''' 格下伝票: the markdown slip, landscape, bound to the rows fncMakeNowSQL selects (ordered by TENPO,
''' DENP, GYO). One slip per store and slip number, each starting a new page; the slip header takes
''' its values (備考 included) from the slip's first line, and is printed again when a slip runs on.
''' </summary>
Public Class rptSITZ
    Inherits SectionReport

    Private Const C_FontName As String = "IPAGothic"

    ' 明細の列: 見出し, 項目, 幅, 書式, 寄せ
    Private Shared ReadOnly garr列() As Object = {
        New Object() {"行", "GYO", 36, "", StringAlignment.Far},
        New Object() {"ＪＡＮ", "JAN", 116, "0", StringAlignment.Near},
        New Object() {"商品名", "JAN_NM", 210, "", StringAlignment.Near},
        New Object() {"部門", "BUMON", 46, "", StringAlignment.Far},
        New Object() {"品番", "HINBAN", 110, "", StringAlignment.Near},
        New Object() {"カラー", "COLOR", 80, "", StringAlignment.Near},
        New Object() {"サイズ", "SSIZE", 70, "", StringAlignment.Near},
        New Object() {"数量", "KOSU", 60, "#,##0.##", StringAlignment.Far},
        New Object() {"旧原単価", "DKIN_O", 79, "#,##0.00", StringAlignment.Far},
        New Object() {"新原単価", "DKIN_N", 79, "#,##0.00", StringAlignment.Far},
        New Object() {"旧売単価", "UKIN_O", 79, "#,##0", StringAlignment.Far},
        New Object() {"新売単価", "UKIN_N", 79, "#,##0", StringAlignment.Far}}

    Public Sub New()
        Dim intW As Integer
        Dim intX As Integer

        Me.Font = fncFont(10, FontStyle.Regular)

        ' ページヘッダー: 表題
        PageHeader.Height = 48
        PageHeader.AddText(0, 0, 1047, 36, "格下伝票", fncFont(18, FontStyle.Bold), StringAlignment.Center)

        ' グループヘッダー: 伝票 (店舗+伝票番号) ごとに改頁
        With GroupHeader
            .DataField = "TENPO,DENP"
            .NewPage = True
            .Height = 116
            sub項目追加(0, 0, 170, "店舗", "TENPO", "")
            sub項目追加(260, 0, 170, "日付", "S_DATE", "0000/00/00")
            sub項目追加(520, 0, 170, "伝票番号", "DENP", "")
            sub項目追加(0, 28, 170, "仕入先", "SIIRE", "")
            sub項目追加(260, 28, 170, "担当者", "TANTO", "")
            sub項目追加(0, 56, 690, "備考", "MEMO", "")
            intX = 0
            For Each arr In garr列
                intW = arr(2)
                .AddText(intX, 90, intW, 26, arr(0), Nothing, StringAlignment.Center, True)
                intX += intW
            Next
        End With

        ' 明細
        Detail.Height = 24
        intX = 0
        For Each arr In garr列
            intW = arr(2)
            Detail.AddField(intX, 0, intW, 24, arr(1), arr(3), arr(4), True)
            intX += intW
        Next
    End Sub

    ''' <summary>見出し(枠なし)と値(枠あり)を横に並べる。</summary>
    Private Sub sub項目追加(ByVal intX As Integer, ByVal intY As Integer, ByVal intW As Integer,
                          ByVal strLabel As String, ByVal strField As String, ByVal strFormat As String)
        GroupHeader.AddText(intX, intY, 70, 24, strLabel)
        GroupHeader.AddField(intX + 70, intY, intW, 24, strField, strFormat, StringAlignment.Near, True)
    End Sub

    ''' <summary>IPAGothic があればそれを、なければ既定のフォントを使う。</summary>
    Private Shared Function fncFont(ByVal sngSize As Single, ByVal style As FontStyle) As Font
        Using fnts As New Drawing.Text.InstalledFontCollection
            For Each fam In fnts.Families
                If fam.Name = C_FontName Then Return New Font(C_FontName, sngSize, style)
            Next
        End Using
        Return New Font(SystemFonts.DefaultFont.FontFamily, sngSize, style)
    End Function
End Class
