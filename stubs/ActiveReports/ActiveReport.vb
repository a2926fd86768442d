'=========================================================================================
' Stand-in for the commercial report engine DataDynamics.ActiveReports, which no registry
' serves: the report base class. LoadLayout reads the embedded rpx (this stand-in's own XML:
' a Report element with page attributes, Section elements with a Type attribute, controls as
' child elements; every other attribute sets the property of that name). Run raises
' DataInitialize, then FetchData until EOF, then lays the sections out onto pages.
'=========================================================================================
Imports System.Collections.ObjectModel
Imports System.Globalization
Imports System.Xml

Namespace DataDynamics.ActiveReports

    Public Class Field
        Public Property Name As String
        Public Property Value As Object
    End Class

    Public Class FieldCollection
        Inherits KeyedCollection(Of String, Field)

        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub

        Public Overloads Sub Add(ByVal strName As String)
            If Not Contains(strName) Then Add(New Field With {.Name = strName})
        End Sub

        Protected Overrides Function GetKeyForItem(ByVal item As Field) As String
            Return item.Name
        End Function
    End Class

    Public Class ActiveReport

        Public Class FetchEventArgs
            Inherits EventArgs
            ''' <summary>True ends the data; the record of this call is then not printed.</summary>
            Public Property EOF As Boolean = True
        End Class

        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public ReadOnly Property Sections As New SectionCollection
        Public ReadOnly Property Fields As New FieldCollection
        Public ReadOnly Property Document As New SectionDocument

        ''' <summary>Japanese-capable font installed on the machine, else the generic sans serif.</summary>
        Friend Shared ReadOnly gstrFontName As String = fncFontName()

        Private mlstRows As List(Of Dictionary(Of String, Object))   'FetchData ごとの Fields の値
        Private mlstGH As List(Of GroupHeader)
        Private mintStart() As Integer                                'グループ開始行
        Private mpgCur As Page
        Private msngY As Single
        Private msngTop As Single
        Private msngBottom As Single

        Private Shared Function fncFontName() As String
            Dim lst = New Drawing.Text.InstalledFontCollection().Families.Select(Function(f) f.Name).ToList
            For Each strName In {"IPAPGothic", "IPAGothic"}
                If lst.Contains(strName) Then Return strName
            Next
            Return FontFamily.GenericSansSerif.Name
        End Function

        '------------------------------------------------------------------------------
        ' Layout
        '------------------------------------------------------------------------------
        Public Sub LoadLayout(ByVal t As Type, ByVal strResource As String)
            Dim xml As New XmlDocument
            Using s As IO.Stream = t.Assembly.GetManifestResourceStream(strResource)
                If s Is Nothing Then Throw New ArgumentException("Layout resource not found: " & strResource)
                xml.Load(s)
            End Using
            Sections.Clear()
            subSetProps(Document, xml.DocumentElement)
            For Each xs As XmlElement In xml.DocumentElement.SelectNodes("Section")
                Dim sec As Section = fncNew(xs.GetAttribute("Type"))
                subSetProps(sec, xs)
                For Each xc As XmlElement In xs.SelectNodes("*")
                    Dim c As ARControl = fncNew(xc.Name)
                    subSetProps(c, xc)
                    sec.Controls.Add(c)
                Next
                Sections.Add(sec)
            Next
        End Sub

        Private Shared Function fncNew(ByVal strType As String) As Object
            Return Activator.CreateInstance(GetType(Section).Assembly.GetType(GetType(Section).Namespace & "." & strType, True))
        End Function

        Private Shared Sub subSetProps(ByVal obj As Object, ByVal el As XmlElement)
            Dim inv = CultureInfo.InvariantCulture
            For Each a As XmlAttribute In el.Attributes
                If a.Name = "Type" Then Continue For
                Dim pi = obj.GetType().GetProperty(a.Name)
                If pi Is Nothing Then Throw New XmlException("Unknown attribute " & a.Name & " on " & el.Name)
                Dim v As Object
                If pi.PropertyType Is GetType(Font) Then
                    ' "size" or "size,Bold"
                    Dim str() As String = a.Value.Split(","c)
                    ' The layout never names a font family here: every font in this stub is
                    ' gstrFontName at the given size and style, whereas ActiveReports keeps the
                    ' family each control was designed with.
                    v = New Font(gstrFontName, Single.Parse(str(0), inv), If(str.Length > 1, CType([Enum].Parse(GetType(FontStyle), str(1)), FontStyle), FontStyle.Regular))
                ElseIf pi.PropertyType Is GetType(Color) Then
                    v = ColorTranslator.FromHtml(a.Value)
                ElseIf pi.PropertyType.IsEnum Then
                    v = [Enum].Parse(pi.PropertyType, a.Value, True)
                Else
                    v = Convert.ChangeType(a.Value, pi.PropertyType, inv)
                End If
                pi.SetValue(obj, v, Nothing)
            Next
        End Sub

        '------------------------------------------------------------------------------
        ' Run
        '------------------------------------------------------------------------------
        Public Sub Run()
            Document.Pages.Clear()
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            mlstRows = New List(Of Dictionary(Of String, Object))
            Do
                Dim e As New FetchEventArgs
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                mlstRows.Add(fncRow())
            Loop

            Dim ph = Sections.OfType(Of PageHeader).FirstOrDefault
            Dim pf = Sections.OfType(Of PageFooter).FirstOrDefault
            Dim det = Sections.OfType(Of Detail).FirstOrDefault
            mlstGH = Sections.OfType(Of GroupHeader).ToList
            ' footers close their groups innermost first: reversed they pair with the headers
            Dim lstGF = Sections.OfType(Of GroupFooter).Reverse.ToList
            ReDim mintStart(mlstGH.Count)
            msngTop = Document.Margin + If(ph Is Nothing OrElse Not ph.Visible, 0, ph.Height)
            msngBottom = Document.PageHeight - Document.Margin - If(pf Is Nothing OrElse Not pf.Visible, 0, pf.Height)
            mpgCur = Nothing

            For r = 0 To mlstRows.Count - 1
                '改ページするグループ（外側から最初に値が変わったもの）
                Dim intLv = mlstGH.Count
                For g = 0 To mlstGH.Count - 1
                    If r = 0 OrElse Not Object.Equals(fncValue(r, mlstGH(g).DataField), fncValue(r - 1, mlstGH(g).DataField)) Then
                        intLv = g
                        Exit For
                    End If
                Next
                If r > 0 Then
                    For g = mlstGH.Count - 1 To intLv Step -1
                        If g < lstGF.Count Then subPlace(lstGF(g), r - 1, g + 1)
                    Next
                End If
                For g = intLv To mlstGH.Count - 1
                    mintStart(g) = r
                    If mlstGH(g).NewPage = NewPage.Before AndAlso mpgCur IsNot Nothing AndAlso mpgCur.mblnBody Then subNewPage(r, g)
                    subPlace(mlstGH(g), r, g)
                Next
                If det IsNot Nothing Then subPlace(det, r, mlstGH.Count)
            Next
            For g = Math.Min(mlstGH.Count, lstGF.Count) - 1 To 0 Step -1
                If mlstRows.Count > 0 Then subPlace(lstGF(g), mlstRows.Count - 1, g + 1)
            Next
            If mpgCur Is Nothing Then subNewPage(-1, 0)

            'ページヘッダー／フッター（ページ数が決まってから）
            Dim intCnt = Document.Pages.Count
            For p = 0 To intCnt - 1
                Dim pg = Document.Pages(p)
                For Each sec As Section In New Section() {ph, pf}
                    If sec Is Nothing Then Continue For
                    subBind(sec, pg.mintRow, p + 1, intCnt)
                    sec.subFormat()
                    If sec.Visible Then
                        pg.subAdd(sec, Document.Margin, If(sec Is ph, Document.Margin, msngBottom), fncWidth, sec Is ph)
                    End If
                Next
            Next
        End Sub

        Private ReadOnly Property fncWidth As Single
            Get
                Return Document.PageWidth - 2 * Document.Margin
            End Get
        End Property

        ''' <summary>
        ''' Binds and formats a body section, then puts it on the page, starting a new page when it
        ''' does not fit. intRepeat: the number of outer group headers that repeat on that new page.
        ''' </summary>
        Private Sub subPlace(ByVal sec As Section, ByVal intRow As Integer, ByVal intRepeat As Integer, Optional ByVal blnCheck As Boolean = True)
            subBind(sec, intRow, 0, 0)
            sec.subFormat()
            If Not sec.Visible Then
                sec.mlstBookmarks.Clear()
                Exit Sub
            End If
            If mpgCur Is Nothing OrElse (blnCheck AndAlso mpgCur.mblnBody AndAlso msngY + sec.Height > msngBottom) Then
                subNewPage(intRow, intRepeat)
            End If
            mpgCur.subAdd(sec, Document.Margin, msngY, fncWidth, False)
            mpgCur.mblnBody = True
            msngY += sec.Height
        End Sub

        Private Sub subNewPage(ByVal intRow As Integer, ByVal intRepeat As Integer)
            mpgCur = New Page(Document.PageWidth, Document.PageHeight) With {.mintRow = intRow}
            Document.Pages.Add(mpgCur)
            msngY = msngTop
            For g = 0 To Math.Min(intRepeat, mlstGH.Count) - 1
                If mlstGH(g).RepeatStyle = RepeatStyle.OnPage Then subPlace(mlstGH(g), intRow, 0, False)
            Next
        End Sub

        ''' <summary>
        ''' Gives the bound controls their field values of row intRow (OutputFormat applied), the
        ''' SubTotal boxes the sums over their group up to that row, the PageCount boxes the page
        ''' number (SummaryRunning All) or the page count.
        ''' </summary>
        Private Sub subBind(ByVal sec As Section, ByVal intRow As Integer, ByVal intPage As Integer, ByVal intPageCnt As Integer)
            Dim dic = If(intRow >= 0 AndAlso intRow < mlstRows.Count, mlstRows(intRow), fncRow())
            For Each c In sec.Controls.OfType(Of ARTextControl)
                Dim tb = TryCast(c, TextBox)
                Dim strFmt = If(tb Is Nothing, "", tb.OutputFormat)
                Select Case If(tb Is Nothing, SummaryType.None, tb.SummaryType)
                    Case SummaryType.PageCount
                        c.Text = fncFormat(If(tb.SummaryRunning = SummaryRunning.All, intPage, intPageCnt), strFmt)
                    Case SummaryType.SubTotal
                        Dim intFrom = 0
                        If tb.SummaryRunning <> SummaryRunning.All Then
                            Dim g = mlstGH.FindIndex(Function(h) String.Equals(h.Name, tb.SummaryGroup, StringComparison.OrdinalIgnoreCase))
                            If g < 0 Then g = mlstGH.Count - 1
                            If g >= 0 Then intFrom = mintStart(g)
                        End If
                        Dim decSum As Decimal = 0
                        For r = intFrom To intRow
                            decSum += fncDec(fncValue(r, tb.DataField))
                        Next
                        c.Text = fncFormat(decSum, strFmt)
                    Case Else
                        If c.DataField <> "" AndAlso dic.ContainsKey(c.DataField) Then c.Text = fncFormat(dic(c.DataField), strFmt)
                End Select
            Next
        End Sub

        Private Function fncRow() As Dictionary(Of String, Object)
            Dim dic As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For Each f In Fields
                dic(f.Name) = f.Value
            Next
            Return dic
        End Function

        Private Function fncValue(ByVal intRow As Integer, ByVal strField As String) As Object
            Dim v As Object = Nothing
            mlstRows(intRow).TryGetValue(If(strField, ""), v)
            Return v
        End Function

        ''' <summary>Number of a field value; formatted texts such as "1,234" are read back.</summary>
        Private Shared Function fncDec(ByVal v As Object) As Decimal
            If v Is Nothing OrElse IsDBNull(v) Then Return 0
            If TypeOf v IsNot String Then Return Convert.ToDecimal(v, CultureInfo.InvariantCulture)
            Dim dec As Decimal
            Decimal.TryParse(CStr(v).Replace(",", "").Replace("%", "").Trim, NumberStyles.Number, CultureInfo.InvariantCulture, dec)
            Return dec
        End Function

        Private Shared Function fncFormat(ByVal v As Object, ByVal strFmt As String) As String
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            If strFmt = "" Then Return Convert.ToString(v)
            If TypeOf v Is String Then
                Dim dec As Decimal
                If Not Decimal.TryParse(CStr(v).Replace(",", ""), NumberStyles.Number, CultureInfo.InvariantCulture, dec) Then Return CStr(v)
                Return Format(dec, strFmt)
            End If
            Return Format(v, strFmt)
        End Function

    End Class

End Namespace
