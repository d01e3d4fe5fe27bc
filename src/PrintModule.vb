''' <summary>
''' Prints the rows of a shared grid, dgvPrint, as a paged table through one module-wide
''' PrintDocument, and offers a page setup dialog whose choices are saved to Settings. SetpdDocument
''' applies the saved paper, orientation and margins and hooks pdDocument_PrintPage, which measures
''' the printer's unprintable borders with GetPrtMargin and then calls DrawData to lay out one page.
''' DrawData scales grid column widths to the page, fits each string to its cell through GetFont,
''' and advances the shared CurrentPage and MaximumPage counters that drive pagination. PreviewFlag
''' separates preview, which draws only the page CurrentPage names and whitens strips the printer
''' cannot reach, from a real job started by Print, which sets the starting page and resets
''' MarginAsked first.
''' </summary>
Module PrintModule
    ''' <summary>
    ''' One document shared by Print, PrintSetupDialogShow and SetpdDocument, so its printer and
    ''' page settings persist between calls.
    ''' </summary>
    Public pdDocument As New Drawing.Printing.PrintDocument
    ''' <summary>
    ''' Holds GetPrtMargin results in millimetres, rounded to whole numbers because every field is
    ''' Integer.
    ''' </summary>
    Public Structure PrintMargin
        Dim Top As Integer
        Dim Left As Integer
        Dim Right As Integer
        Dim Bottom As Integer
        Dim PaperWidth As Integer
        Dim PaperHeight As Integer
    End Structure
    Public Const FontType As String = "Arial"
    Public Const FontBaseSize As Single = 10
    Public Const CellHeightPer As Single = 1.5
    Public Const InfoRowCount As Integer = 1 'なんだっけこの変数？
    Public Const TitlePower As Single = 1.2
    ''' <summary>
    ''' Recomputed by DrawData on each page from the row count and rows per page; read by the page
    ''' label and the pagination check.
    ''' </summary>
    Public MaximumPage As Integer
    ''' <summary>
    ''' 1-based page being drawn; Print sets it from the chosen range, and DrawData advances it
    ''' after each page of a real job.
    ''' </summary>
    Public CurrentPage As Integer
    Public TextFontSize As Single
    Public NameFontSize As Single
    ''' <summary>
    ''' True except while pdDocument.Print runs, so any other rendering of the document draws only
    ''' the page CurrentPage names.
    ''' </summary>
    Public PreviewFlag As Boolean = True
    ''' <summary>
    ''' Set once the margin warning has been shown, so a print job asks only once.
    ''' </summary>
    Public MarginAsked As Boolean
    Public dgvPrint As DataGridViewEX

    ''' <summary>
    ''' GDI device capability indices for GetDeviceCaps: physical offsets and paper size in device
    ''' pixels, and the printable area in pixels (HORZRES, VERTRES) and millimetres (HORZSIZE,
    ''' VERTSIZE).
    ''' </summary>
    Public Const PHYSICALOFFSETX As Integer = 112
    Public Const PHYSICALOFFSETY As Integer = 113
    Public Const PHYSICALWIDTH As Integer = 110
    Public Const PHYSICALHEIGHT As Integer = 111
    Public Const HORZRES As Integer = 8
    Public Const VERTRES As Integer = 10
    Public Const HORZSIZE As Integer = 4
    Public Const VERTSIZE As Integer = 6
    ''' <summary>
    ''' Width in grid pixel units reserved for the row number column; DrawData scales it like any
    ''' other column.
    ''' </summary>
    Public Const NoCellWidth As Integer = 40

    Public Declare Auto Function GetDeviceCaps Lib "gdi32.dll" (ByVal Phdc As IntPtr, ByVal cIndex As Integer) As Integer

    ''' <summary>
    ''' Converts the printer's unprintable borders to millimetres: pixels per millimetre come from
    ''' the printable area's pixel size over its millimetre size. E.g. 4800 px over 203 mm is about
    ''' 23.6 px/mm, so a 100 px left offset becomes 4 mm, a 4960 px paper width 210 mm, and the
    ''' right margin 210 - 4 - 203 = 3 mm.
    ''' </summary>
    Public Function GetPrtMargin(ByVal pe As System.Drawing.Printing.PrintPageEventArgs) As PrintMargin
        Dim hdc As IntPtr
        Dim printmargin As PrintMargin
        Dim piPhySizeX As Integer
        Dim piPhySizeY As Integer
        Dim pdPixelPerInchX As Integer
        Dim pdPixelPerInchY As Integer
        Dim iWidth As Integer
        Dim iHeight As Integer
        Dim ScaleofColX As Single
        Dim ScaleOfColY As Single
        'デバイスコンテキストハンドルの取得
        hdc = pe.Graphics.GetHdc
        '印刷可能領域のサイズの取得
        piPhySizeX = GetDeviceCaps(hdc, HORZSIZE) '印刷可能領域の幅(mm)
        pdPixelPerInchX = GetDeviceCaps(hdc, HORZRES) '印刷可能領域の幅（ピクセル）
        piPhySizeY = GetDeviceCaps(hdc, VERTSIZE) '印刷可能領域の高さ (mm)
        pdPixelPerInchY = GetDeviceCaps(hdc, VERTRES) '印刷可能領域の高さ（ピクセル）
        'ピクセル数をmmに変換するための係数
        ScaleofColX = pdPixelPerInchX / piPhySizeX
        ScaleOfColY = pdPixelPerInchY / piPhySizeY
        'ピクセル単位のオフセット
        printmargin.Left = GetDeviceCaps(hdc, PHYSICALOFFSETX)
        printmargin.Top = GetDeviceCaps(hdc, PHYSICALOFFSETY)
        '左の非印字領域をmmに変換
        printmargin.Left = printmargin.Left / ScaleofColX
        '上の非印字領域をmmに変換
        printmargin.Top = printmargin.Top / ScaleOfColY
        '用紙の幅と高さの取得
        iWidth = GetDeviceCaps(hdc, PHYSICALWIDTH)
        iHeight = GetDeviceCaps(hdc, PHYSICALHEIGHT)
        '用紙の幅と高さをピクセル数からmmに変換
        printmargin.PaperWidth = iWidth / ScaleofColX
        printmargin.PaperHeight = iHeight / ScaleOfColY
        '印字可能な幅と高さを設定
        printmargin.Right = printmargin.PaperWidth - printmargin.Left - piPhySizeX '印字領域の右マージン
        printmargin.Bottom = printmargin.PaperHeight - printmargin.Top - piPhySizeY '印字領域の下マージン
        ' The Graphics cannot be drawn on while the handle is held, so it is released here before
        ' DrawData uses e.Graphics.
        pe.Graphics.ReleaseHdc(hdc)
        Return printmargin
    End Function

    Public Function GetFont(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal pString As String, ByVal strFont As Font, ByVal Rect As RectangleF) As Font
        Dim printFont As Font = strFont
        Dim oldFont As Font
        ' Shrinks the font in 0.1 pt steps, first until the text fits the width, then the height.
        ' If the text already fits, strFont itself is returned. Each step disposes the font it
        ' replaces, except strFont.
        While (Rect.Width < e.Graphics.MeasureString(pString, printFont).Width)
            ' Stops before a size below zero; if the text still overflows then, the smallest font
            ' reached is returned and the text is drawn at that size.
            If printFont.Size - 0.1 < 0 Then
                Exit While
            End If
            oldFont = printFont
            printFont = New Font(printFont.Name, printFont.Size - 0.1)
            If oldFont IsNot strFont Then oldFont.Dispose()
        End While
        ' The height pass starts from the width-fitted font, so the result satisfies both
        ' dimensions where sizes allow.
        While (Rect.Height < e.Graphics.MeasureString(pString, printFont).Height)
            If printFont.Size - 0.1 < 0 Then
                Exit While
            End If
            oldFont = printFont
            printFont = New Font(printFont.Name, printFont.Size - 0.1)
            If oldFont IsNot strFont Then oldFont.Dispose()
        End While
        Return printFont
    End Function

    Public Function CheckPrinter() As Boolean
        ' Treats this exact printer name as meaning no printer is available; any other name lets
        ' printing proceed.
        If pdDocument.PrinterSettings.PrinterName = "既定のプリンタが設定されていません。" Then
            MessageBox.Show("プリンタがインストールされていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        Return True
    End Function
    Public Sub SetpdDocument()
        ' The stored value is a paper kind number; the first paper size of the current printer
        ' with that Kind is taken, and psSelected stays Nothing if none matches.
        Dim paperkind As Integer = Settings.Instance.PrintKind
        Dim psSelected As Drawing.Printing.PaperSize = Nothing
        For Each ps As Drawing.Printing.PaperSize In pdDocument.PrinterSettings.PaperSizes
            If ps.Kind = paperkind Then
                psSelected = ps
                Exit For
            End If
        Next
        pdDocument.DefaultPageSettings.PaperSize = psSelected
        pdDocument.DefaultPageSettings.Landscape = Settings.Instance.PrintLandscape
        pdDocument.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(Settings.Instance.PrintLeftMargin, Settings.Instance.PrintRightMargin, Settings.Instance.PrintTopMargin, Settings.Instance.PrintBottomMargin)
        ' Each call adds another handler, so SetpdDocument must run only once per document or
        ' every page would be drawn once per handler.
        AddHandler pdDocument.PrintPage, AddressOf pdDocument_PrintPage
    End Sub

    Public Sub pdDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim prn As PrintMargin = GetPrtMargin(e)
        ' Dividing millimetres by 0.254 gives hundredths of an inch, the unit of the page bounds.
        ' The warning appears only in a real job, at most once per job, when any user margin is
        ' narrower than the printer's border; e.g. a 4 mm hardware left margin is 16 units, above
        ' a MarginBounds.Left of 10.
        If PreviewFlag = False And MarginAsked = False And _
           (CInt(prn.Left / 0.254) > e.MarginBounds.Left Or _
            CInt(prn.Right / 0.254) > e.PageBounds.Width - e.MarginBounds.Right Or _
            CInt(prn.Top / 0.254) > e.MarginBounds.Top Or _
            CInt(prn.Bottom / 0.254) > e.PageBounds.Height - e.MarginBounds.Bottom) Then
            MarginAsked = True
            If MessageBox.Show("余白が印刷可能なページ範囲外に設定されています。印刷を継続しますか？", "印刷確認", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then
                ' Cancelling ends the whole job, not just this page.
                e.Cancel = True
                Exit Sub
            End If
        End If
        DrawData(e)
        If PreviewFlag Then
            ' In preview, strips the printer cannot reach are painted white after drawing, so
            ' content placed there disappears as it would on paper.
            If CInt(prn.Left / 0.254) > e.MarginBounds.Left Then _
                e.Graphics.FillRectangle(Brushes.White, New RectangleF(0, 0, prn.Left / 0.254, e.PageBounds.Height))
            If CInt(prn.Right / 0.254) > e.PageBounds.Width - e.MarginBounds.Right Then _
                e.Graphics.FillRectangle(Brushes.White, New RectangleF(e.PageBounds.Width - prn.Right / 0.254, 0, prn.Right / 0.254, e.PageBounds.Height))
            If CInt(prn.Top / 0.254) > e.MarginBounds.Top Then _
                e.Graphics.FillRectangle(Brushes.White, New RectangleF(0, 0, e.PageBounds.Width, prn.Top / 0.254))
            If CInt(prn.Bottom / 0.254) > e.PageBounds.Height - e.MarginBounds.Bottom Then _
                e.Graphics.FillRectangle(Brushes.White, New RectangleF(0, e.PageBounds.Height - prn.Bottom / 0.254, e.PageBounds.Width, prn.Bottom / 0.254))
        End If
    End Sub

    Public Sub DrawData(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim x As Single = e.MarginBounds.Left
        Dim y As Single = e.MarginBounds.Right
        Dim z As Single = e.MarginBounds.Top
        Dim rng As Single = e.MarginBounds.Bottom
        Dim Blank As String = StrDup(10, " ")
        Dim strText As String
        Dim RectF As RectangleF
        Dim StrF As Drawing.StringFormat
        Dim TotalWidth As Integer = NoCellWidth
        Dim Colsize As Single
        ' Visible column widths in grid pixels plus the number column give the table width before
        ' scaling.
        For Each col As DataGridViewColumn In dgvPrint.Columns
            If col.Visible = False Then
                Continue For
            Else
                TotalWidth += col.Width
            End If
        Next
        ' Page units per grid pixel; e.g. a 750-wide margin area and a 500-pixel table give 1.5,
        ' which also scales the 10 pt base font to 15 pt.
        Colsize = e.MarginBounds.Width / TotalWidth
        Using nowfont As Font = New Font(FontType, FontBaseSize * Colsize)
            ' Rows that fit at 1.5 font heights each, rounded by the Integer assignment rather
            ' than truncated; e.g. 1000 / (23 * 1.5) = 28.98 gives 29.
            Dim MaxY As Integer = e.MarginBounds.Height / (nowfont.Height * CellHeightPer)
            ' Integer division yields the page count: 58 rows at 29 per page give 57 \ 29 + 1 = 2,
            ' and an empty grid still gives 1 page.
            MaximumPage = ((dgvPrint.Rows.Count - 1) \ MaxY) + 1
            ' The height is split into equal bands: InfoRowCount title bands, one header band and
            ' MaxY data bands, so each band is somewhat less than 1.5 font heights.
            Dim Rowsize As Single = e.MarginBounds.Height / (MaxY + InfoRowCount + 1)
            ' One line under each band, from below the title to the bottom of the last data band.
            For i As Integer = 1 To MaxY + InfoRowCount + 1
                e.Graphics.DrawLine(Pens.Black, New PointF(x, z + (i * Rowsize)), New PointF(x + e.MarginBounds.Width, z + (i * Rowsize)))
            Next
            StrF = New Drawing.StringFormat()
            If True Then '---ページ数など...
                ' The title band shows the grid's parent form caption plus any subtitle at the
                ' left and the page label at the right; dgvPrint's parent must be a Form for this
                ' cast.
                strText = CType(dgvPrint.Parent, Form).Text
                If dgvPrint.SubTitle <> "" Then
                    strText &= " (" & dgvPrint.SubTitle & ")"
                End If
                StrF.Alignment = Drawing.StringAlignment.Near
                StrF.LineAlignment = Drawing.StringAlignment.Center
                RectF = New RectangleF(x, z, e.MarginBounds.Width, Rowsize)

                e.Graphics.DrawString(strText, GetFont(e, strText, nowfont, RectF), Brushes.Black, RectF, StrF)
                StrF.Alignment = Drawing.StringAlignment.Far
                strText = CurrentPage.ToString & " / " & MaximumPage.ToString & " ページ"
                e.Graphics.DrawString(strText, GetFont(e, strText, nowfont, RectF), Brushes.Black, RectF, StrF)
            End If
            ' From here TotalWidth is a running x offset in page units: first the scaled number
            ' column, then grown by each printed column.
            TotalWidth = NoCellWidth * Colsize
            strText = "No."
            StrF.Alignment = Drawing.StringAlignment.Far
            StrF.LineAlignment = Drawing.StringAlignment.Center
            RectF = New RectangleF(x, z + (1 * Rowsize), TotalWidth, Rowsize)
            e.Graphics.DrawString(strText, GetFont(e, strText, nowfont, RectF), Brushes.Black, RectF, StrF)
            ' Row numbers fill every data band of the page, continuing past the last grid row; on
            ' page 2 with 29 rows per page they run from 30 to 58.
            For NumRow As Integer = 0 To MaxY - 1
                Dim rownum As Integer = (CurrentPage - 1) * MaxY + NumRow + 1
                strText = rownum.ToString()
                RectF = New RectangleF(x, z + ((1 + NumRow + 1) * Rowsize), TotalWidth, Rowsize)
                e.Graphics.DrawString(strText, GetFont(e, strText, nowfont, RectF), Brushes.Black, RectF, StrF)
            Next
            '--ここから各セルについて処理----
            For n As Integer = 0 To dgvPrint.Columns.Count - 1
                Dim col As DataGridViewColumn
                ' Columns are taken by display index so print order matches screen order; hidden
                ' ones are skipped without advancing the offset.
                col = dgvPrint.GetColumnFromDisplayIndex(n)
                If col.Visible = False Then Continue For
                ' MiddleLeft maps to Near and MiddleCenter to Center; every other alignment,
                ' including other left or centre values, maps to Far.
                If col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft Then
                    StrF.Alignment = Drawing.StringAlignment.Near
                ElseIf col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter Then
                    StrF.Alignment = Drawing.StringAlignment.Center
                Else
                    StrF.Alignment = Drawing.StringAlignment.Far
                End If
                strText = col.HeaderText
                RectF = New RectangleF(x + TotalWidth, z + (1 * Rowsize), Colsize * col.Width, Rowsize)
                e.Graphics.DrawString(strText, GetFont(e, strText, nowfont, RectF), Brushes.Black, RectF, StrF)
                ' Cell text follows the column's default cell style with the same mapping.
                If col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft Then
                    StrF.Alignment = Drawing.StringAlignment.Near
                ElseIf col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter Then
                    StrF.Alignment = Drawing.StringAlignment.Center
                Else
                    StrF.Alignment = Drawing.StringAlignment.Far
                End If
                For i As Integer = 0 To MaxY - 1
                    ' Zero-based grid row for this band; the loop stops past the last row, leaving
                    ' the rest of the final page blank.
                    Dim rownum As Integer = (CurrentPage - 1) * MaxY + i
                    If rownum >= dgvPrint.Rows.Count Then Exit For
                    ' FormattedValue gives the text as the grid displays it.
                    strText = Convert.ToString(dgvPrint.Rows.Item(rownum).Cells(col.Index).FormattedValue)
                    ' For these named columns the Boolean text True or False is replaced by a
                    ' filled or empty square.
                    If (col.Name = "作業" Or col.Name.Contains("完了")) And strText = "True" Then
                        strText = "■"
                    ElseIf (col.Name = "作業" Or col.Name.Contains("完了")) And strText = "False" Then
                        strText = "□"
                    End If
                    ' Empty cells draw nothing.
                    If strText = "" Then
                        Continue For
                    End If
                    RectF = New RectangleF(x + TotalWidth, z + ((1 + i + 1) * Rowsize), Colsize * col.Width, Rowsize)
                    e.Graphics.DrawString(strText, GetFont(e, strText, nowfont, RectF), Brushes.Black, RectF, StrF)
                Next
                TotalWidth += (col.Width * Colsize)
            Next
            ' Only a real job asks for another page; in preview CurrentPage stays put and
            ' HasMorePages stays False.
            e.HasMorePages = False
            If PreviewFlag = False Then
                CurrentPage += 1
                ' For all pages, printing continues until CurrentPage passes MaximumPage; with 3
                ' pages it becomes 4 after the third and stops. For a range it continues while
                ' CurrentPage is at most ToPage.
                If e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.AllPages And (MaximumPage + 1) <> CurrentPage Then e.HasMorePages = True
                If e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.SomePages And CurrentPage <= e.PageSettings.PrinterSettings.ToPage Then e.HasMorePages = True
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Draws strText centred in a framed box three quarters the height of DrawRectF; with
    ''' OffsetFlag the caller's rectangle moves down its full height, leaving the remaining quarter
    ''' as a gap.
    ''' </summary>
    Private Sub DrawTitle(ByVal e As Drawing.Printing.PrintPageEventArgs, ByVal TextFont As Font, ByVal strText As String, ByRef DrawRectF As RectangleF, ByVal OffsetFlag As Boolean)
        Dim NewRectF As RectangleF
        NewRectF = New Drawing.RectangleF(DrawRectF.X, DrawRectF.Y, DrawRectF.Width, DrawRectF.Height * 3 / 4)
        e.Graphics.DrawRectangle(Pens.Black, NewRectF.X, NewRectF.Y, NewRectF.Width, NewRectF.Height)
        Dim strFormat As Drawing.StringFormat = New Drawing.StringFormat()
        strFormat.Alignment = Drawing.StringAlignment.Center
        strFormat.LineAlignment = Drawing.StringAlignment.Center
        e.Graphics.DrawString(strText, GetFont(e, strText, TextFont, NewRectF), Brushes.Black, NewRectF, strFormat)
        If OffsetFlag = True Then
            DrawRectF.Offset(0, DrawRectF.Height)
        End If
    End Sub

    ''' <summary>
    ''' Draws the first string at the left and the second at the right of one band, then moves the
    ''' caller's rectangle down by one band.
    ''' </summary>
    Private Sub DrawInfo(ByVal e As Drawing.Printing.PrintPageEventArgs, ByVal TextFont As Font, ByVal strText1 As String, ByVal strText2 As String, ByRef DrawRectF As RectangleF)
        Dim strFormat As Drawing.StringFormat = New Drawing.StringFormat()
        strFormat.Alignment = Drawing.StringAlignment.Near
        strFormat.LineAlignment = Drawing.StringAlignment.Center
        e.Graphics.DrawString(strText1, GetFont(e, strText1, TextFont, DrawRectF), Brushes.Black, DrawRectF, strFormat)
        strFormat.Alignment = Drawing.StringAlignment.Far
        e.Graphics.DrawString(strText2, GetFont(e, strText2, TextFont, DrawRectF), Brushes.Black, DrawRectF, strFormat)
        DrawRectF.Offset(0, DrawRectF.Height)
    End Sub

    ''' <summary>
    ''' Draws a framed three-column table for dgv: number, CategoryColumn and TotalColumn, with
    ''' widths proportional to the row header width and the two column widths, and a row pitch of
    ''' BaseHeight * StringPer.
    ''' </summary>
    Private Sub DrawGrid(ByVal e As Drawing.Printing.PrintPageEventArgs, ByVal TextFont As Font, ByVal DrawRectF As RectangleF, ByVal BaseHeight As Single, ByVal StringPer As Single, ByVal dgv As DataGridView)
        e.Graphics.DrawRectangle(Pens.Black, DrawRectF.X, DrawRectF.Y, DrawRectF.Width, DrawRectF.Height)
        Dim ColFirstWidth As Single 'No部分の幅
        Dim ColSecWidth As Single '名前部分の幅
        ' Separators cover at least five rows even when dgv has fewer; with 3 rows, lines still
        ' appear at 1 to 4 row pitches.
        For i As Integer = 1 To CInt(IIf(dgv.Rows.Count < 5, 5, dgv.Rows.Count)) - 1
            e.Graphics.DrawLine(Pens.Black, DrawRectF.X, DrawRectF.Y + BaseHeight * StringPer * i, DrawRectF.X + DrawRectF.Width, DrawRectF.Y + BaseHeight * StringPer * i)
        Next
        ColFirstWidth = DrawRectF.Width * dgv.RowHeadersWidth / (dgv.RowHeadersWidth + dgv.Columns("CategoryColumn").Width + dgv.Columns("TotalColumn").Width)
        e.Graphics.DrawLine(Pens.Black, DrawRectF.X + ColFirstWidth, DrawRectF.Y, DrawRectF.X + ColFirstWidth, DrawRectF.Y + DrawRectF.Height)
        ColSecWidth = DrawRectF.Width * dgv.Columns("CategoryColumn").Width / (dgv.RowHeadersWidth + dgv.Columns("CategoryColumn").Width + dgv.Columns("TotalColumn").Width)
        e.Graphics.DrawLine(Pens.Black, DrawRectF.X + ColFirstWidth + ColSecWidth, DrawRectF.Y, DrawRectF.X + ColFirstWidth + ColSecWidth, DrawRectF.Y + DrawRectF.Height)
        For Each dr As DataGridViewRow In dgv.Rows
            Dim RectF As RectangleF
            Dim strFormat As Drawing.StringFormat
            Dim strText As String
            strFormat = New Drawing.StringFormat()
            strFormat.LineAlignment = Drawing.StringAlignment.Center
            strFormat.Alignment = Drawing.StringAlignment.Center
            'No.
            RectF = New RectangleF(DrawRectF.X, DrawRectF.Y + BaseHeight * StringPer * dr.Index, ColFirstWidth, BaseHeight * StringPer)
            ' Numbers are 1-based from the row index.
            strText = (dr.Index + 1).ToString
            e.Graphics.DrawString(strText, GetFont(e, strText, TextFont, RectF), Brushes.Black, RectF, strFormat)
            'なまえ
            RectF = New RectangleF(RectF.Right, RectF.Y, ColSecWidth, RectF.Height)
            strText = dr.Cells("CategoryColumn").Value
            e.Graphics.DrawString(strText, GetFont(e, strText, TextFont, RectF), Brushes.Black, RectF, strFormat)
            '数量
            strFormat.Alignment = Drawing.StringAlignment.Far
            ' The quantity is right aligned in whatever width remains up to the frame's right
            ' edge.
            RectF = New RectangleF(RectF.Right, RectF.Y, DrawRectF.Right - RectF.Right, RectF.Height)
            strText = dr.Cells("TotalColumn").Value
            e.Graphics.DrawString(strText, GetFont(e, strText, TextFont, RectF), Brushes.Black, RectF, strFormat)
        Next
    End Sub

    Public Sub Print()
        ' No dialog is shown when no printer is found.
        If CheckPrinter() = False Then Exit Sub
        Dim printer As New PrintDialog
        printer = New PrintDialog
        printer.Document = pdDocument
        printer.PrinterSettings = pdDocument.PrinterSettings
        printer.AllowSomePages = True
        printer.PrintToFile = False
        ' Set before the dialog so CurrentPage is 1 even if the dialog is cancelled.
        CurrentPage = 1
        If printer.ShowDialog() = DialogResult.OK Then
            PreviewFlag = False
            TextFontSize = 0
            ' A new job may show the margin warning again.
            MarginAsked = False
            ' Dialog page numbers are 1-based like CurrentPage, so a range starts drawing directly
            ' at FromPage.
            If printer.PrinterSettings.PrintRange = Printing.PrintRange.AllPages Then
                CurrentPage = 1
            Else
                CurrentPage = printer.PrinterSettings.FromPage
            End If
            ' Print returns only after all pages are produced, so preview mode is restored after
            ' the job ends, also when the job fails.
            Try
                pdDocument.Print()
            Finally
                PreviewFlag = True
            End Try
        End If
        printer.Dispose()
    End Sub

    ''' <summary>
    ''' Returns False when there is no printer or the dialog is cancelled; on OK the choices are
    ''' saved and applied to pdDocument.
    ''' </summary>
    Public Function PrintSetupDialogShow() As Boolean
        If CheckPrinter() = False Then Return False
        Dim psd As New PageSetupDialog
        psd.PrinterSettings = pdDocument.PrinterSettings
        psd.PageSettings = pdDocument.DefaultPageSettings
        psd.AllowMargins = True
        psd.AllowOrientation = True
        psd.AllowPaper = True
        psd.AllowPrinter = True
        ' The dialog shows metric units when the current region uses them.
        psd.EnableMetric = Globalization.RegionInfo.CurrentRegion.IsMetric
        ' Zero minimum margins let the user choose margins inside the printer's unprintable
        ' border, which pdDocument_PrintPage then warns about.
        psd.MinMargins = New System.Drawing.Printing.Margins(0, 0, 0, 0)
        psd.ShowNetwork = True
        If psd.ShowDialog() = DialogResult.Cancel Then
            Return False
        End If
        ' Saved to Settings so SetpdDocument can restore the same paper, orientation and margins
        ' later.
        Settings.Instance.PrintKind = psd.PageSettings.PaperSize.Kind
        Settings.Instance.PrintLandscape = psd.PageSettings.Landscape
        Settings.Instance.PrintLeftMargin = psd.PageSettings.Margins.Left
        Settings.Instance.PrintRightMargin = psd.PageSettings.Margins.Right
        Settings.Instance.PrintTopMargin = psd.PageSettings.Margins.Top
        Settings.Instance.PrintBottomMargin = psd.PageSettings.Margins.Bottom
        Settings.SaveToBinaryFile()
        pdDocument.DefaultPageSettings = psd.PageSettings
        pdDocument.PrinterSettings = psd.PrinterSettings
        Return True
    End Function
End Module
