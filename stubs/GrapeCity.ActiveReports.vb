' Stand-in for the commercial report engine GrapeCity.ActiveReports and its viewer, written for
' this program from its callers (rptSITZ, fncPrint, frmView). A SectionReport lays the rows of its
' bound DataTable out into page bitmaps (A4 at 96 dpi); the Viewer shows them. Printing on paper is
' the device's part and not rebuilt.
Namespace GrapeCity.ActiveReports

    ''' <summary>A text at a position in its section: fixed Text, or the value of DataField in OutputFormat.</summary>
    Public Class TextItem
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Text As String = ""
        Public Property DataField As String = ""
        Public Property OutputFormat As String = ""
        Public Property Alignment As StringAlignment = StringAlignment.Near
        ''' <summary>Nothing: the report's Font.</summary>
        Public Property Font As Font
        ''' <summary>Draws a thin frame round the item.</summary>
        Public Property Border As Boolean

        ''' <summary>The text shown for the row (drw may be Nothing when there are no rows).</summary>
        Public Function fncText(ByVal drw As DataRow) As String
            If DataField = "" Then Return Text
            If drw Is Nothing OrElse Not drw.Table.Columns.Contains(DataField) Then Return ""
            Dim objValue As Object = drw(DataField)
            If objValue Is Nothing OrElse IsDBNull(objValue) Then Return ""
            If OutputFormat <> "" AndAlso TypeOf objValue Is IFormattable Then
                Return DirectCast(objValue, IFormattable).ToString(OutputFormat, Nothing)
            End If
            Return objValue.ToString()
        End Function
    End Class

    ''' <summary>A band of the page; item positions are pixels (96 dpi) from the section's top left.</summary>
    Public Class Section
        Public Property Height As Single
        Public ReadOnly Property Controls As New List(Of TextItem)

        Public Function AddText(ByVal sngLeft As Single, ByVal sngTop As Single, ByVal sngWidth As Single, ByVal sngHeight As Single,
                                ByVal strText As String, Optional ByVal fnt As Font = Nothing,
                                Optional ByVal aln As StringAlignment = StringAlignment.Near,
                                Optional ByVal blnBorder As Boolean = False) As TextItem
            Dim itm As New TextItem With {.Left = sngLeft, .Top = sngTop, .Width = sngWidth, .Height = sngHeight,
                                          .Text = strText, .Font = fnt, .Alignment = aln, .Border = blnBorder}
            Controls.Add(itm)
            Return itm
        End Function

        Public Function AddField(ByVal sngLeft As Single, ByVal sngTop As Single, ByVal sngWidth As Single, ByVal sngHeight As Single,
                                 ByVal strField As String, Optional ByVal strFormat As String = "",
                                 Optional ByVal aln As StringAlignment = StringAlignment.Near,
                                 Optional ByVal blnBorder As Boolean = False) As TextItem
            Dim itm = AddText(sngLeft, sngTop, sngWidth, sngHeight, "", Nothing, aln, blnBorder)
            itm.DataField = strField
            itm.OutputFormat = strFormat
            Return itm
        End Function
    End Class

    ''' <summary>Printed when the key changes and again at the top of each page the group runs on to.</summary>
    Public Class GroupHeader
        Inherits Section
        ''' <summary>The key: field names separated by commas, e.g. "TENPO,DENP". Empty: one group.</summary>
        Public Property DataField As String = ""
        ''' <summary>Each group starts on a new page.</summary>
        Public Property NewPage As Boolean

        Friend Function fncKey(ByVal drw As DataRow) As String
            Dim strKey As String = ""
            For Each strField In DataField.Split(","c)
                strField = strField.Trim()
                If strField <> "" Then strKey &= Convert.ToString(drw(strField)) & vbTab
            Next
            Return strKey
        End Function
    End Class

    Public Class SectionReport
        Public Property DataSource As Object
        Public ReadOnly Property Document As New Document.SectionDocument
        Public ReadOnly Property PageHeader As New Section
        Public ReadOnly Property GroupHeader As New GroupHeader
        Public ReadOnly Property Detail As New Section
        ''' <summary>The font of items that have none of their own.</summary>
        Public Property Font As Font = SystemFonts.DefaultFont
        ''' <summary>Page margin on every side, pixels.</summary>
        Public Property Margin As Single = 38

        Private mbmpPage As Bitmap
        Private mgrpPage As Graphics
        Private msngY As Single

        ''' <summary>Lays the bound rows out into Document.Pages: page header on every page, group header
        ''' at each new key, one detail per row.</summary>
        Public Sub Run()
            Dim dtb As DataTable = TryCast(DataSource, DataTable)
            Dim lstPages As New List(Of Bitmap)
            Dim strKey As String = Nothing
            Dim drwGroup As DataRow = Nothing
            Dim sngBottom As Single

            Try
                Dim intW As Integer = 794, intH As Integer = 1123
                If Document.Printer.Landscape Then intW = 1123 : intH = 794
                sngBottom = intH - Margin
                If dtb Is Nothing OrElse dtb.Rows.Count = 0 Then subNewPage(lstPages, intW, intH, Nothing)
                If dtb IsNot Nothing Then
                    For Each drw As DataRow In dtb.Rows
                        Dim strRowKey = GroupHeader.fncKey(drw)
                        If strKey Is Nothing OrElse strRowKey <> strKey Then
                            If mbmpPage Is Nothing OrElse GroupHeader.NewPage OrElse
                               msngY + GroupHeader.Height + Detail.Height > sngBottom Then
                                subNewPage(lstPages, intW, intH, drw)
                            End If
                            strKey = strRowKey
                            drwGroup = drw
                            subDraw(GroupHeader, drwGroup)
                        ElseIf msngY + Detail.Height > sngBottom Then
                            subNewPage(lstPages, intW, intH, drwGroup)
                            subDraw(GroupHeader, drwGroup)
                        End If
                        subDraw(Detail, drw)
                    Next
                End If
            Finally
                If mgrpPage IsNot Nothing Then mgrpPage.Dispose()
                mgrpPage = Nothing
                mbmpPage = Nothing
            End Try
            Document.subSetPages(lstPages)
        End Sub

        Private Sub subNewPage(ByVal lstPages As List(Of Bitmap), ByVal intW As Integer, ByVal intH As Integer, ByVal drw As DataRow)
            If mgrpPage IsNot Nothing Then mgrpPage.Dispose()
            mbmpPage = New Bitmap(intW, intH)
            mbmpPage.SetResolution(96, 96)
            mgrpPage = Graphics.FromImage(mbmpPage)
            mgrpPage.Clear(Color.White)
            mgrpPage.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            lstPages.Add(mbmpPage)
            msngY = Margin
            subDraw(PageHeader, drw)
        End Sub

        Private Sub subDraw(ByVal sec As Section, ByVal drw As DataRow)
            Using fmt As New StringFormat(StringFormatFlags.NoWrap)
                fmt.LineAlignment = StringAlignment.Center
                fmt.Trimming = StringTrimming.EllipsisCharacter
                For Each itm In sec.Controls
                    Dim rct As New RectangleF(Margin + itm.Left, msngY + itm.Top, itm.Width, itm.Height)
                    fmt.Alignment = itm.Alignment
                    If itm.Border Then mgrpPage.DrawRectangle(Pens.Black, rct.X, rct.Y, rct.Width, rct.Height)
                    rct.Inflate(-3, 0)
                    mgrpPage.DrawString(itm.fncText(drw), If(itm.Font, Font), Brushes.Black, rct, fmt)
                Next
            End Using
            msngY += sec.Height
        End Sub
    End Class
End Namespace

Namespace GrapeCity.ActiveReports.Document
    Public Class Printer
        Public Property Landscape As Boolean
    End Class

    Public Class SectionDocument
        Public ReadOnly Property Printer As New Printer
        ''' <summary>The pages the last Run produced.</summary>
        Public ReadOnly Property Pages As New List(Of Bitmap)
        ''' <summary>Raised when Run has replaced the pages.</summary>
        Public Event PagesChanged As EventHandler

        Friend Sub subSetPages(ByVal lstPages As List(Of Bitmap))
            Dim lstOld As New List(Of Bitmap)(Pages)
            Pages.Clear()
            Pages.AddRange(lstPages)
            RaiseEvent PagesChanged(Me, EventArgs.Empty)
            For Each bmp In lstOld      ' after the viewer has let go of them
                bmp.Dispose()
            Next
        End Sub
    End Class
End Namespace

Namespace GrapeCity.ActiveReports.Viewer.Win
    ''' <summary>Shows a document's pages one at a time, with previous/next buttons and "n / N".</summary>
    Public Class Viewer
        Inherits UserControl

        Private mdoc As GrapeCity.ActiveReports.Document.SectionDocument
        Private mintPage As Integer
        Private WithEvents btnPrev As New Button With {.Text = "◀ 前頁", .Width = 80}
        Private WithEvents btnNext As New Button With {.Text = "次頁 ▶", .Width = 80}
        Private lblPage As New Label With {.Text = "0 / 0", .AutoSize = False, .Width = 90,
                                           .TextAlign = ContentAlignment.MiddleCenter}
        Private pnlPage As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.DimGray}
        Private picPage As New PictureBox With {.Location = New Point(8, 8), .SizeMode = PictureBoxSizeMode.AutoSize}

        Public Sub New()
            Dim pnlBar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34, .Padding = New Padding(4)}
            pnlBar.Controls.AddRange({btnPrev, lblPage, btnNext})
            lblPage.Height = btnPrev.Height
            pnlPage.Controls.Add(picPage)
            Controls.Add(pnlPage)      ' the fill first, so the bar docks above it
            Controls.Add(pnlBar)
        End Sub

        Public Property Document As GrapeCity.ActiveReports.Document.SectionDocument
            Get
                Return mdoc
            End Get
            Set(value As GrapeCity.ActiveReports.Document.SectionDocument)
                If mdoc IsNot Nothing Then RemoveHandler mdoc.PagesChanged, AddressOf subPagesChanged
                mdoc = value
                If mdoc IsNot Nothing Then AddHandler mdoc.PagesChanged, AddressOf subPagesChanged
                mintPage = 0
                subShowPage()
            End Set
        End Property

        Private Sub subPagesChanged(sender As Object, e As EventArgs)
            mintPage = 0
            subShowPage()
        End Sub

        Private Sub subShowPage()
            Dim intCount As Integer = If(mdoc Is Nothing, 0, mdoc.Pages.Count)
            mintPage = Math.Max(0, Math.Min(mintPage, intCount - 1))
            picPage.Image = If(intCount = 0, Nothing, mdoc.Pages(mintPage))
            lblPage.Text = If(intCount = 0, 0, mintPage + 1).ToString() & " / " & intCount.ToString()
            btnPrev.Enabled = mintPage > 0
            btnNext.Enabled = mintPage < intCount - 1
            pnlPage.AutoScrollPosition = Point.Empty
        End Sub

        Protected Overrides Sub OnVisibleChanged(e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Visible Then subShowPage()
        End Sub

        Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
            mintPage -= 1
            subShowPage()
        End Sub

        Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
            mintPage += 1
            subShowPage()
        End Sub
    End Class
End Namespace
