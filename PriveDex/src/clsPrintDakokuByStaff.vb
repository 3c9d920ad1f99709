''' <summary>
''' Prints one staff member's records from the first table of dtsPrint as a ruled grid, with one
''' data row per grid line. Callers fill the public fields (data set, title, names, the HyoujiItem
''' column list with its count HyoujiItemSuu, orientation, paper and tray) and then call printSlip.
''' printSlip sets up the printer, fonts and layout constants in millimetres, then starts printing.
''' Each PrintPage event converts millimetres to page units and draws the title block, the staff
''' name and the column headings. It then draws data rows through printMain until the page's row
''' slots run out, and printFooter closes the grid. PrintI and imaTateIti are the shared cursor:
''' PrintI is the data row index carried across pages, and imaTateIti is the row slot on the current
''' page.
''' </summary>
Public Class clsPrintDakokuByStaff

    '横向きに印刷するかどうか
    Public YokoMuki As Boolean

    'The data set for printing. 
    Public dtsPrint As DataSet

    'PaperNo to use printing。
    Public doPrinterPaperNo As Integer
    'Tray No to use printing。
    Public doPrinterTrayNo As Integer

    Public totalColSuu As Integer   '総印刷項目数

    'タイトル
    Public printTitle As String

    Public CompanyName As String
    Public SectionName As String
    Public StaffName As String

    ''' <summary>
    ''' Sum of Haba over the first HyoujiItemSuu display items; each column's share of the printable
    ''' width is its Haba divided by this total.
    ''' </summary>
    Private TotalHaba As Integer
    '今の縦位置(行)
    Private imaTateIti As Integer

    'ページの高さ
    Private Takasa As Int16
    'ページの幅
    Private Haba As Int16

    ''' <summary>
    ''' Paper width and height in millimetres for the chosen orientation, derived from the paper
    ''' size in printSlip.
    ''' </summary>
    Private pHeight As Double
    Private pWidth As Double

    ''' <summary>
    ''' Page units per millimetre, recomputed on every page; each millimetre constant is multiplied
    ''' by these before drawing.
    ''' </summary>
    Private MiliTanY As Single
    Private MiliTanX As Single


    '上部項目行の上位置
    Private topRowTop As Integer
    '下部項目行の下位置
    Private bottomRowBtm As Integer
    '左側余白
    Private YohakuLeft As Integer
    '右側余白
    Private YohakuRight As Integer
    '名前項目の幅
    Private nameColWidth As Integer
    ''' <summary>
    ''' Index of the next data row to print; it keeps its value between PrintPage events, so a new
    ''' page resumes where the last one stopped.
    ''' </summary>
    Private PrintI As Integer

    '印刷用フォント
    Private printFontNameNormal As Font
    Private printFontNameMiddle As Font
    Private printFontNameBig As Font

    '印刷グループの数
    Private printGSuu As Integer
    '印刷列の数
    Private printColSuu As Integer
    '行高さ
    Private unitRowHight As Double
    '列幅
    Private unitColWidth As Double

    ''' <summary>
    ''' Columns to print, in order: Name is the data column read from the table, HjName is the
    ''' heading text, and Haba is a relative width weight rather than a measurement.
    ''' </summary>
    Public HyoujiItem As St_InCode()
    Public HyoujiItemSuu As Integer

    Public Structure St_InCode
        Public Name As String
        Public HjName As String
        Public Haba As Integer
    End Structure


    ' The function to print.
    Public Function printSlip() As Boolean

        Dim pd As System.Drawing.Printing.PrintDocument
        Dim ps As Printing.PrinterSettings
        Dim i As Integer

        Dim PrintSuccess As Boolean = False

        ' With no rows nothing is printed; the user is told, and True is returned, so an empty set
        ' is not reported as a failure.
        If dtsPrint.Tables(0).Rows.Count = 0 Then
            MsgBox("印刷するデータがありません")
            Return True
        End If
        '-------------------------------------------------------------

        pd = New System.Drawing.Printing.PrintDocument()

        ' The event to print is added.
        AddHandler pd.PrintPage, AddressOf pd_PrintPage

        'プリンタの設定をコード上で行う場合はPrintDocumentを設定する
        If mdlStd.pbl_printerName <> "" And doPrinterPaperNo >= 0 And doPrinterTrayNo >= 0 Then
            ' Tray and paper numbers are indexes into the named printer's source and size lists,
            ' so they must fall within those lists.
            pd.PrinterSettings.PrinterName = mdlStd.pbl_printerName
            pd.DefaultPageSettings.PaperSource = pd.PrinterSettings.PaperSources(doPrinterTrayNo)
            pd.DefaultPageSettings.PaperSize = pd.PrinterSettings.PaperSizes(doPrinterPaperNo)
        End If

        '印刷の向き
        pd.DefaultPageSettings.Landscape = YokoMuki
        'DefaultPageSettingsだけではプリンタの設定がまだ反映されていないため、
        'PrinterSettingsにアクセスしてプリンタ設定を有効にする必要がある
        ps = pd.PrinterSettings
        pd.PrinterSettings = ps

        If YokoMuki = False Then

            ' PaperSize is in hundredths of an inch, so /100*25.4 gives millimetres; for A4
            ' portrait, 827 gives about 210.06 mm. In landscape the sides are swapped, so pWidth
            ' is always the horizontal extent.
            pWidth = pd.DefaultPageSettings.PaperSize.Width / 100 * 25.4 '調整
            pHeight = pd.DefaultPageSettings.PaperSize.Height / 100 * 25.4 '調整

        Else

            pWidth = pd.DefaultPageSettings.PaperSize.Height / 100 * 25.4 '調整
            pHeight = pd.DefaultPageSettings.PaperSize.Width / 100 * 25.4 '調整

        End If

        'フォント
        printFontNameNormal = New Font("ＭＳ ゴシック", 10) '標準10ポイント
        printFontNameMiddle = New Font("ＭＳ ゴシック", 11) '明細11ポイント
        printFontNameBig = New Font("ＭＳ ゴシック", 14) 'タイトル14ポイント

        '印刷グループの数
        printGSuu = 36
        '印刷列の数
        printColSuu = 4
        '上部項目行の上位置
        topRowTop = 32
        '下部項目行の下位置
        bottomRowBtm = 275
        '左側余白
        YohakuLeft = 10
        '右側余白
        YohakuRight = 13
        '名前項目の幅
        nameColWidth = 25
        ' PrintI must start at 0 on every call because the page handler continues from it;
        ' otherwise a second print would begin where the previous one ended.
        PrintI = 0

        TotalHaba = 0
        ' Only the first HyoujiItemSuu entries of HyoujiItem are used, here and in the column
        ' drawing.
        For i = 0 To HyoujiItemSuu - 1
            TotalHaba += HyoujiItem(i).Haba
        Next

        ' Print raises PrintPage once per page until HasMorePages is False. An exception shows its
        ' text and returns False, and the Finally block disposes the fonts and the document either
        ' way.
        Try
            pd.Print()
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        Finally
            printFontNameNormal.Dispose()
            printFontNameMiddle.Dispose()
            printFontNameBig.Dispose()
            pd.Dispose()
        End Try
        PrintSuccess = True

        Return PrintSuccess

    End Function

    ' 印刷ページのイベント
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim i As Integer
        'ページ全体の領域を示すRectangleオブジェクト e.PageBounds を取得
        Dim r As Rectangle = e.PageBounds

        'ページの高さと幅を取得
        Takasa = CType(r.Height, Int16)
        Haba = CType(r.Width, Int16)

        ' Page bounds are also in hundredths of an inch, so an A4 width of 827 over 210.06 mm
        ' gives about 3.94 units per millimetre.
        MiliTanX = CType((Haba) / (pWidth), Single)
        ' The 243 mm between topRowTop and bottomRowBtm is split into 36 slots, so at about 3.94
        ' units per mm each row is roughly 26.6 units high.
        MiliTanY = CType((Takasa) / (pHeight), Single)

        '行の高さ
        unitRowHight = ((bottomRowBtm * MiliTanY - topRowTop * MiliTanY) / printGSuu)
        '列の幅
        unitColWidth = (Haba - (nameColWidth + YohakuLeft + YohakuRight) * MiliTanX) / printColSuu

        '縦位置を0に
        imaTateIti = 0

        ' The title block uses fixed positions. printDayHeader then fills slot 0 with the staff
        ' name and slot 1 with the column headings, advancing imaTateIti itself.
        Call printHeader(e)

        Call printDayHeader(e)

        ' Moves past the heading slot to slot 2, the first data slot, so each page holds 34 data
        ' rows.
        imaTateIti += 1

        ' Data rows fill this page up to the 36th slot; the rest continue on the next page.
        For i = PrintI To dtsPrint.Tables(0).Rows.Count - 1

            ' Storing i before the capacity check makes a row that does not fit the first one
            ' printed on the next page. With 40 rows, page one prints rows 0 to 33 and stops at i
            ' = 34 when the slot reaches 36; page two prints rows 34 to 39.
            PrintI = i

            If imaTateIti >= printGSuu Then
                Call printFooter(e)
                e.HasMorePages = True
                Return
            End If

            Call printMain(e)

            imaTateIti += 1

        Next
        ' Reached only when the data runs out, so the last page's frame ends just below its final
        ' row.
        Call printFooter(e)
        e.HasMorePages = False

    End Sub

    Private Sub printHeader(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim PenLine As New Pen(Color.Black, 1)
        Dim PenLineThick As New Pen(Color.Black, 1.5)
        Dim PenDotLine As New System.Drawing.Pen(System.Drawing.Color.Black, 0.4)
        PenDotLine.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot

        Dim sf As New StringFormat()
        Dim Rect As RectangleF

        'タイトル印刷
        Rect = New RectangleF(5 * MiliTanX, 10 * MiliTanY, 200 * MiliTanX, 25)
        sf.Alignment = StringAlignment.Center '中央寄せ
        sf.LineAlignment = StringAlignment.Near '上寄せ
        ' The title box is 200 mm wide and starts 5 mm from the left, but its height of 25 is in
        ' page units, not millimetres.
        e.Graphics.DrawString(printTitle, printFontNameBig, Brushes.Black, Rect, sf)

        '部門名印刷
        Rect = New RectangleF(90 * MiliTanX, 25 * MiliTanY, 105 * MiliTanX, 16)
        sf.Alignment = StringAlignment.Far '右寄せ
        sf.LineAlignment = StringAlignment.Center '中央寄せ
        ' Company and section names share one line, right-aligned so they end 195 mm from the left
        ' edge.
        e.Graphics.DrawString(CompanyName & " " & SectionName, printFontNameNormal, Brushes.Black, Rect, sf)
        PenLine.Dispose()
        PenLineThick.Dispose()
        PenDotLine.Dispose()
        sf.Dispose()
    End Sub

    Private Sub printDayHeader(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim PenLine As New Pen(Color.Black, 1)
        Dim PenLineThick As New Pen(Color.Black, 1.5)

        Dim sf As New StringFormat()
        Dim Rect As RectangleF
        Dim RectWidth As Single


        '氏名
        Rect = New RectangleF(YohakuLeft * MiliTanX, CType(topRowTop * MiliTanY + imaTateIti * unitRowHight, Single), Haba - (YohakuLeft + YohakuRight) * MiliTanX, CType(unitRowHight, Single))
        sf.Alignment = StringAlignment.Center '中央寄せ
        sf.LineAlignment = StringAlignment.Center '中央寄せ
        ' The name row spans the full width between the margins and is underlined with the thick
        ' pen.
        e.Graphics.DrawString(StaffName & "様", printFontNameNormal, Brushes.Black, Rect, sf)

        e.Graphics.DrawLine(PenLineThick, Rect.Left, Rect.Bottom, Rect.Right, Rect.Bottom)

        Dim RectWidthOld As Single

        RectWidthOld = YohakuLeft * MiliTanX
        ' The heading row goes in the next slot; this increment comes on top of the one made in
        ' pd_PrintPage.
        imaTateIti += 1
        For i As Integer = 0 To HyoujiItemSuu - 1

            If i > 0 Then
                ' A column's left edge is the margin plus the widths of all earlier columns. For
                ' example, weights 10, 20 and 30 give 1/6, 1/3 and 1/2 of the printable width, so
                ' the third column starts halfway across.
                RectWidthOld += (Haba - (YohakuLeft + YohakuRight) * MiliTanX) / TotalHaba * HyoujiItem(i - 1).Haba
            End If
            RectWidth = (Haba - (YohakuLeft + YohakuRight) * MiliTanX) / TotalHaba * HyoujiItem(i).Haba

            Rect = New RectangleF(RectWidthOld, CType(topRowTop * MiliTanY + imaTateIti * unitRowHight, Single), RectWidth, CType(unitRowHight, Single))
            sf.Alignment = StringAlignment.Center '中央寄せ
            sf.LineAlignment = StringAlignment.Center '中央寄せ
            e.Graphics.DrawString(HyoujiItem(i).HjName, printFontNameNormal, Brushes.Black, Rect, sf)
            e.Graphics.DrawRectangle(PenLine, Rect.X, Rect.Y, Rect.Width, Rect.Height)

        Next
        PenLine.Dispose()
        PenLineThick.Dispose()
        sf.Dispose()
    End Sub

    Private Sub printMain(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim PenLine As New Pen(Color.Black, 1)
        Dim PenLineThick As New Pen(Color.Black, 1.5)
        Dim PenDotLine As New System.Drawing.Pen(System.Drawing.Color.Black, 0.4)
        PenDotLine.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot

        Dim sf As New StringFormat()
        Dim Rect As RectangleF
        Dim RectWidth As Single
        Dim RectWidthOld As Single

        RectWidthOld = YohakuLeft * MiliTanX
        For i As Integer = 0 To HyoujiItemSuu - 1

            If i > 0 Then
                RectWidthOld += (Haba - (YohakuLeft + YohakuRight) * MiliTanX) / TotalHaba * HyoujiItem(i - 1).Haba
            End If
            RectWidth = (Haba - (YohakuLeft + YohakuRight) * MiliTanX) / TotalHaba * HyoujiItem(i).Haba

            ' Uses the same column geometry as the heading row, so data cells line up under their
            ' headings; only the vertical position changes with the slot.
            Rect = New RectangleF(RectWidthOld, CType(topRowTop * MiliTanY + imaTateIti * unitRowHight, Single), RectWidth, CType(unitRowHight, Single))
            sf.Alignment = StringAlignment.Center '中央寄せ
            sf.LineAlignment = StringAlignment.Center '中央寄せ
            ' Cell text is the value of column Name in data row PrintI; a DBNull value prints as
            ' an empty string through ToString.
            e.Graphics.DrawString(dtsPrint.Tables(0).Rows(PrintI)(HyoujiItem(i).Name).ToString, printFontNameNormal, Brushes.Black, Rect, sf)
            e.Graphics.DrawRectangle(PenLine, Rect.X, Rect.Y, Rect.Width, Rect.Height)

        Next
        PenLine.Dispose()
        PenLineThick.Dispose()
        PenDotLine.Dispose()
        sf.Dispose()
    End Sub

    Private Sub printFooter(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim PenLine As New Pen(Color.Black, 1)
        Dim PenLineThick As New Pen(Color.Black, 1.5)
        Dim PenDotLine As New System.Drawing.Pen(System.Drawing.Color.Black, 0.4)
        PenDotLine.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot

        Dim Rect As RectangleF

        ' The thick frame runs from the top of slot 0 down imaTateIti rows, to the bottom of the
        ' last slot drawn on this page, so it encloses the name, headings and data.
        Rect = New RectangleF(YohakuLeft * MiliTanX, CType(topRowTop * MiliTanY, Single), Haba - (YohakuLeft + YohakuRight) * MiliTanX, CType(unitRowHight * imaTateIti, Single))
        e.Graphics.DrawRectangle(PenLineThick, Rect.X, Rect.Y, Rect.Width, Rect.Height)
        PenLine.Dispose()
        PenLineThick.Dispose()
        PenDotLine.Dispose()
    End Sub

End Class
