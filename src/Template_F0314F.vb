Option Strict Off
Option Explicit On

Imports GrapeCity.Win.MultiRow

''' <summary>
''' 明細テンプレート: one line per product. Only KOSU, DKIN_NEW, UKIN_NEW, TAG, MAISU and chkDelete
''' can become the current cell.
''' </summary>
Public Class Template_F0314F
    Inherits Template

    ''' <summary>
    ''' The cells without an Editable setting are display-only, showing values the row is filled
    ''' with. Any cell that sets no Minimum keeps the cell type's own lower bound.
    ''' </summary>
    Public TENPO As New NumericUpDownCell With {.Name = "TENPO", .HeaderText = "店", .Width = 32, .Maximum = 99999}
    Public JAN As New TextBoxCell With {.Name = "JAN", .HeaderText = "JAN", .Width = 96}
    Public JAN_NM As New TextBoxCell With {.Name = "JAN_NM", .HeaderText = "商品名", .Width = 90}
    Public BUMON As New NumericUpDownCell With {.Name = "BUMON", .HeaderText = "部門", .Width = 32, .Maximum = 9999}
    Public HINBAN As New TextBoxCell With {.Name = "HINBAN", .HeaderText = "品番", .Width = 52}
    Public COLOR As New TextBoxCell With {.Name = "COLOR", .HeaderText = "カラー", .Width = 44}
    Public SSIZE As New TextBoxCell With {.Name = "SSIZE", .HeaderText = "サイズ", .Width = 36}
    ''' <summary>
    ''' ZKOSU and KOSU both accept -99999 to 99999, so a negative stock or quantity is a value the
    ''' row can hold.
    ''' </summary>
    Public ZKOSU As New NumericUpDownCell With {.Name = "ZKOSU", .HeaderText = "在庫", .Width = 36, .Minimum = -99999, .Maximum = 99999}
    Public KOSU As New NumericUpDownCell With {.Name = "KOSU", .HeaderText = "数量", .Width = 44, .Editable = True, .Minimum = -99999, .Maximum = 99999}
    ''' <summary>
    ''' The four DKIN and NEBIKI_D cells use two decimal places. The UKIN cells and NEBIKI_U have
    ''' none, so sale prices and their totals are whole numbers.
    ''' </summary>
    Public DKIN_OLD As New NumericUpDownCell With {.Name = "DKIN_OLD", .HeaderText = "旧原単価", .Width = 60, .DecimalPlaces = 2, .Maximum = 9999999}
    Public DKIN_NEW As New NumericUpDownCell With {.Name = "DKIN_NEW", .HeaderText = "新原単価", .Width = 56, .Editable = True, .DecimalPlaces = 2, .Maximum = 9999999}
    ''' <summary>
    ''' The total and discount cells allow ±999,999,999, far wider than a unit price's 9,999,999.
    ''' This leaves room for a negative total, such as a quantity of -3 times a price.
    ''' </summary>
    Public DKEI_NEW As New NumericUpDownCell With {.Name = "DKEI_NEW", .HeaderText = "新原価計", .Width = 56, .DecimalPlaces = 2, .Minimum = -999999999, .Maximum = 999999999}
    Public NEBIKI_D As New NumericUpDownCell With {.Name = "NEBIKI_D", .HeaderText = "原価値引", .Width = 52, .DecimalPlaces = 2, .Minimum = -999999999, .Maximum = 999999999}
    Public UKIN_OLD As New NumericUpDownCell With {.Name = "UKIN_OLD", .HeaderText = "旧売単価", .Width = 50, .Maximum = 9999999}
    Public UKIN_NEW As New NumericUpDownCell With {.Name = "UKIN_NEW", .HeaderText = "新売単価", .Width = 50, .Editable = True, .Maximum = 9999999}
    Public UKEI_NEW As New NumericUpDownCell With {.Name = "UKEI_NEW", .HeaderText = "新売価計", .Width = 52, .Minimum = -999999999, .Maximum = 999999999}
    Public NEBIKI_U As New NumericUpDownCell With {.Name = "NEBIKI_U", .HeaderText = "売価値引", .Width = 52, .Minimum = -999999999, .Maximum = 999999999}
    Public TAG As New NumericUpDownCell With {.Name = "TAG", .HeaderText = "タグ", .Width = 30, .Editable = True, .Maximum = 999}
    Public MAISU As New NumericUpDownCell With {.Name = "MAISU", .HeaderText = "枚数", .Width = 32, .Editable = True, .Maximum = 999}
    Public chkDelete As New CheckBoxCell With {.Name = "chkDelete", .HeaderText = "取消", .Width = 30, .Editable = True}

    Public Sub New()
        ' All twenty fields are passed here once, and this array sets their order in the
        ' template's Cells. A cell declared above but left out of the array would not belong to
        ' the template.
        Cells.AddRange({TENPO, JAN, JAN_NM, BUMON, HINBAN, COLOR, SSIZE, ZKOSU, KOSU, DKIN_OLD, DKIN_NEW, DKEI_NEW, NEBIKI_D,
                        UKIN_OLD, UKIN_NEW, UKEI_NEW, NEBIKI_U, TAG, MAISU, chkDelete})
    End Sub
End Class
