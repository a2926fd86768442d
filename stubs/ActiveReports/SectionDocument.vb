'=========================================================================================
' Stand-in for the commercial report engine DataDynamics.ActiveReports, which no registry
' serves: the document a run leaves (pages as recorded drawing commands that are replayed on
' any Graphics: a bitmap, the viewer, a printer page), printing through
' System.Drawing.Printing and PDF export through PDFsharp (each page as a PNG image).
'=========================================================================================
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace DataDynamics.ActiveReports

    ''' <summary>One page: what was drawn on it, in inches from its top left corner.</summary>
    Public Class Page

        Friend Class DrawItem
            Public mintKind As Integer          '0 塗り 1 文字 2 線
            Public mrct As RectangleF           '線は X,Y → Right,Bottom
            Public mstrText As String
            Public mfnt As Font
            Public mcol As Color
            Public mAlign As TextAlignment
            Public msngWeight As Single
        End Class

        Friend mlstItems As New List(Of DrawItem)
        Friend mintRow As Integer               'ページ先頭のデータ行
        Friend mblnBody As Boolean              '本文セクションがある

        Public ReadOnly Property Width As Single
        Public ReadOnly Property Height As Single
        ''' <summary>Bookmarks of the sections on this page ("\" separates the levels).</summary>
        Public ReadOnly Property Bookmarks As New List(Of String)

        Friend Sub New(ByVal sngWidth As Single, ByVal sngHeight As Single)
            Width = sngWidth
            Height = sngHeight
        End Sub

        ''' <summary>The texts drawn on the page, in drawing order (hidden controls excluded).</summary>
        Public ReadOnly Property Texts As List(Of String)
            Get
                Return mlstItems.Where(Function(d) d.mintKind = 1).Select(Function(d) d.mstrText).ToList
            End Get
        End Property

        Friend Sub subAdd(ByVal sec As Section, ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal blnFirst As Boolean)
            Dim lst As New List(Of DrawItem)
            If sec.BackColor.A > 0 Then lst.Add(New DrawItem With {.mintKind = 0, .mrct = New RectangleF(x, y, w, sec.Height), .mcol = sec.BackColor})
            For Each c In sec.Controls
                If Not c.Visible Then Continue For
                Dim ln = TryCast(c, Line)
                If ln IsNot Nothing Then
                    lst.Add(New DrawItem With {.mintKind = 2, .mrct = RectangleF.FromLTRB(x + ln.X1, y + ln.Y1, x + ln.X2, y + ln.Y2), .mcol = Color.Black, .msngWeight = ln.LineWeight})
                    Continue For
                End If
                Dim tc = DirectCast(c, ARTextControl)
                Dim rct As New RectangleF(x + tc.Left, y + tc.Top, tc.Width, tc.Height)
                If tc.BackColor.A > 0 Then lst.Add(New DrawItem With {.mintKind = 0, .mrct = rct, .mcol = tc.BackColor})
                If tc.Text <> "" Then lst.Add(New DrawItem With {.mintKind = 1, .mrct = rct, .mstrText = tc.Text, .mfnt = tc.Font, .mcol = Color.Black, .mAlign = tc.Alignment})
            Next
            If blnFirst Then mlstItems.InsertRange(0, lst) Else mlstItems.AddRange(lst)
            Bookmarks.AddRange(sec.mlstBookmarks)
            sec.mlstBookmarks.Clear()
        End Sub

        ''' <summary>
        ''' Replays the page on g in pixels, sngDpi to the inch, from g's current origin (libgdiplus
        ''' misplaces or drops text drawn in other page units, so everything is scaled here).
        ''' </summary>
        Public Sub Draw(ByVal g As Graphics, ByVal sngDpi As Single)
            g.PageUnit = GraphicsUnit.Pixel
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            For Each d In mlstItems
                Dim rct As New RectangleF(d.mrct.X * sngDpi, d.mrct.Y * sngDpi, d.mrct.Width * sngDpi, d.mrct.Height * sngDpi)
                Select Case d.mintKind
                    Case 0
                        Using br As New SolidBrush(d.mcol)
                            g.FillRectangle(br, rct)
                        End Using
                    Case 1
                        Using br As New SolidBrush(d.mcol), sf As New StringFormat(StringFormatFlags.NoWrap),
                              fnt As New Font(d.mfnt.FontFamily, d.mfnt.SizeInPoints * sngDpi / 72.0F, d.mfnt.Style, GraphicsUnit.Pixel)
                            sf.Alignment = {StringAlignment.Near, StringAlignment.Center, StringAlignment.Far}(d.mAlign)
                            sf.LineAlignment = StringAlignment.Center
                            g.DrawString(d.mstrText, fnt, br, rct, sf)
                        End Using
                    Case 2
                        Using pn As New Pen(d.mcol, Math.Max(1.0F, d.msngWeight * sngDpi / 72.0F))
                            g.DrawLine(pn, rct.Left, rct.Top, rct.Right, rct.Bottom)
                        End Using
                End Select
            Next
        End Sub

        Public Function ToBitmap(ByVal intDpi As Integer) As Bitmap
            Dim bmp As New Bitmap(CInt(Width * intDpi), CInt(Height * intDpi))
            bmp.SetResolution(intDpi, intDpi)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                Draw(g, intDpi)
            End Using
            Return bmp
        End Function
    End Class

    Public Class SectionDocument
        ''' <summary>Paper size and margin in inches (the rpx's Report element sets them).</summary>
        Public Property PageWidth As Single = 11.69F
        Public Property PageHeight As Single = 8.27F
        Public Property Margin As Single = 0.3F
        Public ReadOnly Property Pages As New List(Of Page)
        Private Const mintPrintDpi As Integer = 200

        ''' <summary>Prints all pages in landscape on the named printer, or the default one when blank.</summary>
        Public Sub Print(ByVal strPrinterName As String)
            Dim intPage As Integer = 0
            Using pd As New PrintDocument
                If strPrinterName <> "" Then pd.PrinterSettings.PrinterName = strPrinterName
                If Type.GetType("Mono.Runtime") IsNot Nothing Then
                    ' Mono sends Landscape to CUPS as a rotation of a page it already drew turned,
                    ' so the paper is given in its landscape size instead
                    pd.DefaultPageSettings.PaperSize = New PaperSize("Report", CInt(PageWidth * 100), CInt(PageHeight * 100))
                Else
                    pd.DefaultPageSettings.Landscape = PageWidth > PageHeight
                End If
                pd.PrintController = New StandardPrintController
                AddHandler pd.PrintPage,
                    Sub(sender As Object, e As PrintPageEventArgs)
                        ' Mono's printing Graphics drops text laid out in rectangles: each page goes
                        ' as a bitmap, in hundredths of an inch from the paper's corner
                        Using bmp = Pages(intPage).ToBitmap(mintPrintDpi)
                            e.Graphics.PageUnit = GraphicsUnit.Display
                            e.Graphics.DrawImage(bmp, New RectangleF(0, 0, PageWidth * 100, PageHeight * 100))
                        End Using
                        intPage += 1
                        e.HasMorePages = intPage < Pages.Count
                    End Sub
                If Pages.Count > 0 Then pd.Print()
            End Using
        End Sub
    End Class

    Public Class PdfExport
        Private Const mintDpi As Integer = 150

        ''' <summary>Writes the pages into a PDF file, each as one image, with the bookmarks as outlines.</summary>
        Public Sub Export(ByVal doc As SectionDocument, ByVal strFileName As String)
            Using pdf As New PdfDocument
                Dim dicOutline As New Dictionary(Of String, PdfOutline)
                For Each p In doc.Pages
                    Dim pp = pdf.AddPage()
                    pp.Width = XUnit.FromInch(p.Width)
                    pp.Height = XUnit.FromInch(p.Height)
                    Using bmp = p.ToBitmap(mintDpi), ms As New MemoryStream
                        bmp.Save(ms, ImageFormat.Png)
                        ms.Position = 0
                        Using gfx = XGraphics.FromPdfPage(pp), img = XImage.FromStream(ms)
                            gfx.DrawImage(img, 0, 0, pp.Width.Point, pp.Height.Point)
                        End Using
                    End Using
                    For Each strMark In p.Bookmarks
                        Dim strPath = ""
                        Dim ols = pdf.Outlines
                        For Each strPart In strMark.Split("\"c)
                            strPath &= "\" & strPart
                            If Not dicOutline.ContainsKey(strPath) Then dicOutline(strPath) = ols.Add(strPart, pp)
                            ols = dicOutline(strPath).Outlines
                        Next
                    Next
                Next
                pdf.Save(strFileName)
            End Using
        End Sub
    End Class

End Namespace
