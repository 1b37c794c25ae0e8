' Stand-in for the report control (the XlsxReport ActiveX control and its interop wrappers
' XlsxReport / AxXlsxReport) that frmPreview hosts and mPrintPreview fills: it keeps the pages and
' the pictures drawn on them, shows the current page at the zoom asked and prints through
' System.Drawing.Printing. Only the members the program calls.
' Units as the caller uses them: column width 1.97 mm, row height 0.325 mm, canvas 56.7 per mm.

Imports System.ComponentModel
Imports System.Drawing.Printing

Namespace Global.XlsxReport
    Public Enum xlsx_version
        xlsx_version2007
    End Enum
    Public Enum xlsx_orientation
        xlPortrait
        xlLandscape
    End Enum
    Public Enum xlsx_paperSize
        xlPaperA4 = 9
    End Enum
    Public Enum XLSX_SCALEMODE
        xlScaleModeNone
        xlScaleModeMin
    End Enum
End Namespace

Namespace Global.AxXlsxReport

    Public Class XlsxStart
        Private ReadOnly m_Owner As AxXlsxReport
        Friend Sub New(owner As AxXlsxReport)
            m_Owner = owner
        End Sub
        Public Sub Create(ByVal v As XlsxReport.xlsx_version)
            m_Owner.Reset()
        End Sub
    End Class

    Public Class XlsxPageAttr
        Friend PaperMM As New SizeF(210, 297)
        Friend MarginMM As New Padding(0)
        Public Sub Size(ByVal orientation As XlsxReport.xlsx_orientation, Optional ByVal a As Object = Nothing, Optional ByVal paper As XlsxReport.xlsx_paperSize = XlsxReport.xlsx_paperSize.xlPaperA4)
            PaperMM = If(orientation = XlsxReport.xlsx_orientation.xlPortrait, New SizeF(210, 297), New SizeF(297, 210))
        End Sub
        Public Sub Margin(ByVal t As Double, ByVal b As Double, ByVal l As Double, ByVal r As Double, ByVal h As Double, ByVal f As Double)
            MarginMM = New Padding(CInt(l), CInt(t), CInt(r), CInt(b))
        End Sub
    End Class

    ' One drawn picture: the bitmap and where it lies on the page in mm, before fitting.
    Friend Class XlsxItem
        Public Picture As Bitmap
        Public Bounds As RectangleF
    End Class

    Public Class XlsxPage
        Private ReadOnly m_Owner As AxXlsxReport
        Public ReadOnly Property Attr As New XlsxPageAttr
        Friend ReadOnly Pages As New List(Of List(Of XlsxItem))
        Friend Current As List(Of XlsxItem)
        Friend Sub New(owner As AxXlsxReport)
            m_Owner = owner
        End Sub
        Public ReadOnly Property TotalCount As Integer
            Get
                Return Pages.Count
            End Get
        End Property
        Public Sub Begin(ByVal sheet As String, ByVal name As String)
            Current = Nothing
        End Sub
        Public Sub Start(ByVal a As Integer, ByVal b As Integer)
            Current = New List(Of XlsxItem)
        End Sub
        Public Sub [Next](ByVal b As Boolean)
            If Current IsNot Nothing Then Pages.Add(Current)
            Current = Nothing
        End Sub
        Public Sub [End]()
            [Next](True)
        End Sub
    End Class

    Public Class XlsxOption
        Private ReadOnly m_Owner As AxXlsxReport
        Private m_ViewPage As Integer = 1
        Private m_ViewZoom As Integer = -1
        Friend Sub New(owner As AxXlsxReport)
            m_Owner = owner
        End Sub
        Public Property ScaleMode As XlsxReport.XLSX_SCALEMODE
        Public Property ViewCaption As String
        Public Property ViewSaveButtonHide As Boolean
        Public Property DspMarginArea As Boolean
        Public Property ProgressDialog As Boolean
        Public Property ViewProgressCount As Integer
        Public Property OverFit As Boolean
        Public Property ViewPage As Integer
            Get
                Return m_ViewPage
            End Get
            Set(value As Integer)
                m_ViewPage = Math.Max(1, Math.Min(value, m_Owner.Page.TotalCount))
                m_Owner.Invalidate()
            End Set
        End Property
        ' -1 whole page, -2 page width, -3 page height; otherwise percent. A fit mode reads back as
        ' the percent it gives, so that +10 / -10 zooms from there.
        Public Property ViewZoom As Integer
            Get
                Return If(m_ViewZoom > 0, m_ViewZoom, CInt(m_Owner.ZoomPercent()))
            End Get
            Set(value As Integer)
                m_ViewZoom = If(value < 0, value, Math.Max(10, Math.Min(value, 400)))
                m_Owner.Invalidate()
            End Set
        End Property
        Friend ReadOnly Property ZoomMode As Integer
            Get
                Return m_ViewZoom
            End Get
        End Property
        Public Function SetPrinter(ByVal showDialog As Boolean, ByRef printerName As String) As Boolean
            If Not showDialog Then
                m_Owner.Printer.PrinterName = printerName
                Return True
            End If
            Using dlg As New PrintDialog
                dlg.PrinterSettings = New PrinterSettings
                If Not String.IsNullOrEmpty(printerName) Then dlg.PrinterSettings.PrinterName = printerName
                If dlg.ShowDialog() <> DialogResult.OK Then Return False
                m_Owner.Printer.PrinterName = dlg.PrinterSettings.PrinterName
                printerName = m_Owner.Printer.PrinterName
                Return True
            End Using
        End Function
    End Class

    Public Class XlsxCellAttr
        Public Property Joint As Boolean
    End Class

    Public Class XlsxCanvas
        Private ReadOnly m_Pos As XlsxPos
        Friend Sub New(pos As XlsxPos)
            m_Pos = pos
        End Sub
        Public Sub Draw(ByVal pic As stdole.IPictureDisp, ByVal x As Double, ByVal y As Double, ByVal w As Double, ByVal h As Double)
            Dim page = m_Pos.Owner.Page.Current
            If pic Is Nothing OrElse page Is Nothing Then Exit Sub
            Dim bmp = TryCast(Sky_eye.GdiHandles.GetHandleObject(pic.Handle), Bitmap)
            If bmp Is Nothing Then Exit Sub
            Dim origin = m_Pos.Owner.CellOrigin(m_Pos.Col, m_Pos.Row)
            page.Add(New XlsxItem With {.Picture = New Bitmap(bmp),
                     .Bounds = New RectangleF(origin.X + CSng(x / 56.7), origin.Y + CSng(y / 56.7), CSng(w / 56.7), CSng(h / 56.7))})
        End Sub
    End Class

    Public Class XlsxPos
        Friend ReadOnly Owner As AxXlsxReport
        Friend ReadOnly Col, Row, Col2, Row2 As Integer
        Friend Sub New(owner As AxXlsxReport, c1 As Integer, r1 As Integer, c2 As Integer, r2 As Integer)
            Me.Owner = owner : Col = c1 : Row = r1 : Col2 = c2 : Row2 = r2
        End Sub
        Public Property ColWidth As Double
            Get
                Return Owner.ColWidth(Col)
            End Get
            Set(value As Double)
                For c = Col To Col2
                    Owner.ColWidths(c) = value
                Next
            End Set
        End Property
        Public Property RowHeight As Double
            Get
                Return Owner.RowHeight(Row)
            End Get
            Set(value As Double)
                For r = Row To Row2
                    Owner.RowHeights(r) = value
                Next
            End Set
        End Property
        Public ReadOnly Property Attr As New XlsxCellAttr
        Public ReadOnly Property Canvas As XlsxCanvas
            Get
                Return New XlsxCanvas(Me)
            End Get
        End Property
    End Class

    Public Class XlsxOut
        Private ReadOnly m_Owner As AxXlsxReport
        Friend Sub New(owner As AxXlsxReport)
            m_Owner = owner
        End Sub
        Public Sub PreView()
            m_Owner.Invalidate()
        End Sub
        ' range: "from-to" in pages counted from 1; none prints all pages.
        Public Sub DoPrint(ByVal title As String, Optional ByVal range As String = Nothing)
            Dim first As Integer = 1, last As Integer = m_Owner.Page.TotalCount
            If Not String.IsNullOrEmpty(range) Then
                Dim parts = range.Split("-"c)
                first = CInt(Val(parts(0)))
                last = If(parts.Length > 1, CInt(Val(parts(1))), first)
            End If
            Dim current = first
            Try
                Using doc As New PrintDocument
                    doc.DocumentName = title
                    If Not String.IsNullOrEmpty(m_Owner.Printer.PrinterName) Then doc.PrinterSettings.PrinterName = m_Owner.Printer.PrinterName
                    AddHandler doc.PrintPage, Sub(sender, e)
                                                  e.Graphics.PageUnit = GraphicsUnit.Millimeter
                                                  e.Graphics.TranslateTransform(-e.PageSettings.HardMarginX * 0.254F, -e.PageSettings.HardMarginY * 0.254F)
                                                  m_Owner.RenderPage(e.Graphics, current)
                                                  current += 1
                                                  e.HasMorePages = current <= last
                                              End Sub
                    doc.Print()
                End Using
            Catch ex As Exception
                m_Owner.ErrorMessage = ex.Message
                MessageBox.Show(ex.Message, "XlsxReport", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End Sub
    End Class

    Public Class XlsxPrinter
        Public Property PrinterName As String = New PrinterSettings().PrinterName
    End Class

    Public Class AxXlsxReport
        Inherits Panel
        Implements ISupportInitialize

        Friend ReadOnly ColWidths As New Dictionary(Of Integer, Double)
        Friend ReadOnly RowHeights As New Dictionary(Of Integer, Double)
        Private Const DefaultColWidth As Double = 8.38
        Private Const DefaultRowHeight As Double = 15

        Public Sub New()
            DoubleBuffered = True
            AutoScroll = True
            BackColor = Color.Gray
            Start = New XlsxStart(Me)
            Out = New XlsxOut(Me)
            Reset()
        End Sub

        ''' <summary>
        ''' OcxState is only stored and never read in this stub, unlike an AxHost wrapper, which
        ''' restores the ActiveX control's saved state from it.
        ''' </summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property OcxState As AxHost.State
        Public ReadOnly Property Start As XlsxStart
        Public Property Page As XlsxPage
        Public Property [Option] As XlsxOption
        Public ReadOnly Property Out As XlsxOut
        Public ReadOnly Property Printer As New XlsxPrinter
        Public Property ErrorMessage As String = String.Empty

        Public Function Pos(ByVal c1 As Integer, ByVal r1 As Integer, ByVal c2 As Integer, ByVal r2 As Integer) As XlsxPos
            Return New XlsxPos(Me, c1, r1, c2, r2)
        End Function

        Friend Sub Reset()
            For Each p In If(Page?.Pages, New List(Of List(Of XlsxItem)))
                For Each item In p
                    item.Picture.Dispose()
                Next
            Next
            ColWidths.Clear()
            RowHeights.Clear()
            Page = New XlsxPage(Me)
            [Option] = New XlsxOption(Me)
            ErrorMessage = String.Empty
            Invalidate()
        End Sub

        Friend Function ColWidth(c As Integer) As Double
            Return If(ColWidths.ContainsKey(c), ColWidths(c), DefaultColWidth)
        End Function

        Friend Function RowHeight(r As Integer) As Double
            Return If(RowHeights.ContainsKey(r), RowHeights(r), DefaultRowHeight)
        End Function

        ' Top-left of a cell in mm from the printable area's corner.
        Friend Function CellOrigin(col As Integer, row As Integer) As PointF
            Dim x, y As Double
            For c = 0 To col - 1
                x += ColWidth(c) * 1.97
            Next
            For r = 0 To row - 1
                y += RowHeight(r) * 0.325
            Next
            Return New PointF(CSng(x), CSng(y))
        End Function

        ' Draws page n (from 1) on g in mm, paper corner at 0,0: the grid's extent is shrunk to the
        ' printable area when OverFit or the minimum scale mode asks for it.
        Friend Sub RenderPage(g As Graphics, n As Integer)
            Dim paper = Page.Attr.PaperMM
            Dim m = Page.Attr.MarginMM
            g.FillRectangle(Brushes.White, 0, 0, paper.Width, paper.Height)
            If n < 1 OrElse n > Page.TotalCount Then Exit Sub
            Dim maxCol = If(ColWidths.Count > 0, ColWidths.Keys.Max, 0)
            Dim maxRow = If(RowHeights.Count > 0, RowHeights.Keys.Max, 0)
            Dim extent = CellOrigin(maxCol + 1, maxRow + 1)
            Dim areaW = paper.Width - m.Left - m.Right, areaH = paper.Height - m.Top - m.Bottom
            Dim scale As Single = 1
            If [Option].OverFit OrElse [Option].ScaleMode = XlsxReport.XLSX_SCALEMODE.xlScaleModeMin Then
                scale = Math.Min(1, Math.Min(areaW / extent.X, areaH / extent.Y))
            End If
            If [Option].DspMarginArea AndAlso g.PageUnit = GraphicsUnit.Pixel Then
                Using pen As New Pen(Color.LightGray, 0)
                    g.DrawRectangle(pen, m.Left, m.Top, areaW, areaH)
                End Using
            End If
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            For Each item In Page.Pages(n - 1)
                Dim b = item.Bounds
                g.DrawImage(item.Picture, m.Left + b.X * scale, m.Top + b.Y * scale, b.Width * scale, b.Height * scale)
            Next
        End Sub

        ' Screen pixels per mm at 100 percent.
        Private Function PixelsPerMM() As Single
            Using g = CreateGraphics()
                Return g.DpiX / 25.4F
            End Using
        End Function

        Friend Function ZoomPercent() As Single
            Dim paper = Page.Attr.PaperMM
            Dim ppm = PixelsPerMM()
            Dim fitW = (ClientSize.Width - 20) / (paper.Width * ppm)
            Dim fitH = (ClientSize.Height - 20) / (paper.Height * ppm)
            Select Case [Option].ZoomMode
                Case -2 : Return Math.Max(1, fitW * 100)
                Case -3 : Return Math.Max(1, fitH * 100)
                Case Is < 0 : Return Math.Max(1, Math.Min(fitW, fitH) * 100)
                Case Else : Return [Option].ZoomMode
            End Select
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim paper = Page.Attr.PaperMM
            Dim px = PixelsPerMM() * ZoomPercent() / 100
            Dim size As New Size(CInt(paper.Width * px), CInt(paper.Height * px))
            If AutoScrollMinSize <> size + New Size(20, 20) Then AutoScrollMinSize = size + New Size(20, 20)
            Dim left = Math.Max(10, (ClientSize.Width - size.Width) \ 2) + AutoScrollPosition.X
            Dim top = 10 + AutoScrollPosition.Y
            Dim state = e.Graphics.Save()
            e.Graphics.TranslateTransform(left, top)
            e.Graphics.ScaleTransform(px, px)
            RenderPage(e.Graphics, [Option].ViewPage)
            e.Graphics.Restore(state)
        End Sub

        Protected Overrides Sub OnResize(eventargs As EventArgs)
            MyBase.OnResize(eventargs)
            Invalidate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
