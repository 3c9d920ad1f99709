' Prints the same shift rows grouped by staff member instead of by day. Each staff member gets one
' or more pages headed by the name followed by 様. Below the heading, each entry date gets a line
' with the date on the left and up to four start–end times. printSlip prepares the PrintDocument,
' the layout constants and the first staff name. pd_PrintPage then runs once per page, resumes at
' PrintI, and ends the page when StaffID changes or the 36 rows are full. PrintI, NowStaffID and
' NowStaffName carry the position between pages, so rows need to arrive sorted by StaffID and then
' entry date.
Option Explicit On

Imports System.Drawing.Printing

Public Class clsPrintScheduleByStaff

    ''' <summary>
    ''' 印刷項目構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure St_InCode
        '項目名
        Public Name As String
        '表示項目名
        Public HjName As String
        '巾
        Public Haba As Integer
    End Structure

    '横向きの場合True
    Public YokoMuki As Boolean
    ''' <summary>
    ''' Tables(0) must supply entryDate, StaffID, StaffName, startTime and endTime. Dates and times
    ''' are read as Date values for SQL Server and as OLE Automation date numbers otherwise.
    ''' </summary>
    Public dtsPrint As DataSet
    ''' <summary>
    ''' Index into the printer's PaperSizes. Together with doPrinterTrayNo, it is applied only when
    ''' both are zero or more and a printer name is set.
    ''' </summary>
    Public doPrinterPaperNo As Integer
    Public doPrinterTrayNo As Integer

    Public totalColSuu As Integer   '1行に印刷するスタッフ分な数

    Public printTitle As String     '印刷ヘッダー
    Public ShiftDate As String
    Public CompanyName As String    '一行目に表示する会社名
    Public SectionName As String    '一行目の会社名の右に表示する店舗名

    Private Takasa As Short             '用紙の縦幅
    Private Haba As Short               '用紙の横幅

    ''' <summary>
    ''' Paper size in millimetres, swapped for landscape. It is divided into the page units to get
    ''' the scale.
    ''' </summary>
    Private pHeight As Double
    Private pWidth As Double

    ''' <summary>
    ''' Page units per millimetre, recomputed from PageBounds on every page.
    ''' </summary>
    Private MiliTanY As Single
    Private MiliTanX As Single

    ''' <summary>
    ''' These layout values are millimetres, converted with MiliTanX or MiliTanY when drawing.
    ''' </summary>
    Private topRowTop As Integer        '１行目の印刷項目の上端の値
    Private bottomRowBtm As Integer     '最終行の印刷項目の下端の値

    Private YohakuLeft As Integer       '用紙左部の余白
    Private YohakuRight As Integer      '用紙右部の余白
    Private nameColWidth As Integer     'スタッフ名の列の幅

    ''' <summary>
    ''' Next data row to process. It persists across pages, so the row that ended a page is read
    ''' again at the start of the next one.
    ''' </summary>
    Private PrintI As Integer

    Private printFontNameNormal As System.Drawing.Font
    Private printFontNameMiddle As System.Drawing.Font
    Private printFontNameBig As System.Drawing.Font

    Private printGSuu As Integer    '１ページの行数
    Private printColSuu As Integer    '１行の列数
    Private unitRowHight As Double
    Private unitColWidth As Double

    ''' <summary>
    ''' Current row on the page. Row 0 is always the staff heading.
    ''' </summary>
    Private imaTateIti As Integer
    Private colCount As Integer
    Private firstTateIti As Integer

    ''' <summary>
    ''' Entry date of the current line. It is reset to the sentinel on each page.
    ''' </summary>
    Private NowDate As Date
    Private NowStaffID As Integer
    ''' <summary>
    ''' Name printed in the heading. It is set ahead of time for whichever staff member's rows come
    ''' next.
    ''' </summary>
    Private NowStaffName As String

    '出力内容：構造体　[0]=出力名、[1]=表示名、[2]=幅
    Public HyoujiItem() As St_InCode

    '出力内容 項目数
    Public HyoujiItemSuu As Integer

    'Print Schedule
    Public Function printSlip() As Boolean
        printSlip = False
        ' With no rows there is nothing to print. The method shows a message and returns True,
        ' like a success.
        If dtsPrint.Tables(0).Rows.Count = 0 Then
            MsgBox("印刷するデータがありません")
            Return True
        End If

        Dim pd As New PrintDocument
        AddHandler pd.PrintPage, AddressOf pd_PrintPage

        ' The collection indexes are used outside the Try below, so an out-of-range index raises
        ' to the caller.
        If pbl_printerName <> "" And doPrinterPaperNo >= 0 And doPrinterTrayNo >= 0 Then
            pd.PrinterSettings.PrinterName = pbl_printerName
            pd.DefaultPageSettings.PaperSource = pd.PrinterSettings.PaperSources(doPrinterTrayNo)
            pd.DefaultPageSettings.PaperSize = pd.PrinterSettings.PaperSizes(doPrinterPaperNo)

        End If

        pd.DefaultPageSettings.Landscape = YokoMuki
        Dim Settings As System.Drawing.Printing.PrinterSettings = pd.PrinterSettings

        pd.PrinterSettings = Settings
        '印刷可能領域の大きさ(ミリ単位で取得)
        If YokoMuki = False Then
            ' PaperSize does not rotate with Landscape, so the sides are swapped here. For
            ' example, A4 gives 210.1 x 296.9 mm portrait.
            pWidth = pd.DefaultPageSettings.PaperSize.Width / 100 * 25.4
            pHeight = pd.DefaultPageSettings.PaperSize.Height / 100 * 25.4
        Else
            pWidth = pd.DefaultPageSettings.PaperSize.Height / 100 * 25.4
            pHeight = pd.DefaultPageSettings.PaperSize.Width / 100 * 25.4
        End If

        printFontNameNormal = New System.Drawing.Font("ＭＳ ゴシック", 10)
        printFontNameMiddle = New System.Drawing.Font("ＭＳ ゴシック", 11)
        printFontNameBig = New System.Drawing.Font("ＭＳ ゴシック", 14)

        ' Thirty-six rows of 6.75 mm between 32 mm and 275 mm. Row 0 holds the name, leaving up to
        ' 35 lines for dates and wrapped continuations.
        printGSuu = 36
        printColSuu = 4
        topRowTop = 32          '１行目の印刷項目の上端の値
        bottomRowBtm = 275      '最終行の印刷項目の下端の値
        YohakuLeft = 10         '用紙左部の余白
        YohakuRight = 13        '用紙右部の余白
        nameColWidth = 25       'スタッフ名の列の幅

        ' Resetting the cursor lets a repeat call start from the first row.
        PrintI = 0
        NowDate = "1900/01/01"
        NowStaffID = 0
        ' Row 0's name is read here because pd_PrintPage prints the heading before its loop reads
        ' any row. Rows(0) exists because the empty case has already returned.
        NowStaffName = dtsPrint.Tables(0).Rows(0).Item("StaffName")

        Try
            ' Print raises PrintPage until HasMorePages is False. Even after the Catch returns,
            ' the Finally disposes the fonts and the document.
            pd.Print()

        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        Finally
            printFontNameNormal.Dispose() : printFontNameMiddle.Dispose() : printFontNameBig.Dispose()
            pd.Dispose()
        End Try

        printSlip = True
    End Function

    Private Sub pd_PrintPage(ByVal sender As Object, _
        ByVal e As PrintPageEventArgs)

        '印刷可能領域の大きさを取得
        Dim pageRect As Rectangle = e.PageBounds
        ' Page size in page units, re-read on every page.
        Takasa = pageRect.Height
        Haba = pageRect.Width

        'ミリをピクセルに変換する係数
        MiliTanX = Haba / pWidth
        ' For example, A4 portrait gives about 827 / 210.1 ≈ 3.94 units per millimetre in both
        ' directions.
        MiliTanY = Takasa / pHeight

        ' A4 gives rows of about 26.6 units and four time columns of about 159.5 units each.
        unitRowHight = (bottomRowBtm * MiliTanY - topRowTop * MiliTanY) / printGSuu
        unitColWidth = ((Haba - (nameColWidth + YohakuLeft + YohakuRight) * MiliTanX)) / printColSuu

        'Print header
        printHeader(e)

        ' Every page opens with the staff heading at row 0. The footer box starts from that row.
        imaTateIti = 0
        firstTateIti = imaTateIti
        printDayHeader(e)

        colCount = 0
        ' Resetting the date makes the first row of every page start a new line, so a date
        ' continued from the previous page is labelled again.
        NowDate = "1900/01/01"
        ' Processing starts from the current PrintI rather than 0.
        For PrintI = PrintI To dtsPrint.Tables(0).Rows.Count - 1
            ' Checks whether this row belongs to a different staff member than the one being
            ' printed.
            If NowStaffID <> CInt(dtsPrint.Tables(0).Rows(PrintI).Item("StaffID")) Then
                ' A nonzero ID means a staff member is already on this page. The box is closed,
                ' the new member is recorded so the next page's heading shows that name, and the
                ' page ends. Because the IDs then match on this row, it does not trigger a second
                ' break.
                If NowStaffID > 0 Then
                    'まだ最初のスタッフでは無い時は
                    printFooter(e)
                    NowStaffID = CInt(dtsPrint.Tables(0).Rows(PrintI).Item("StaffID"))
                    NowStaffName = dtsPrint.Tables(0).Rows(PrintI).Item("StaffName")
                    e.HasMorePages = True
                    Exit Sub
                Else
                    NowStaffID = CInt(dtsPrint.Tables(0).Rows(PrintI).Item("StaffID"))
                    NowStaffName = dtsPrint.Tables(0).Rows(PrintI).Item("StaffName")

                End If
            End If

            Dim RDate As Date
            Select Case DBType
                Case DBTypes.SQLServer
                    RDate = CDate(dtsPrint.Tables(0).Rows(PrintI).Item("entryDate"))
                Case Else
                    RDate = Date.FromOADate(dtsPrint.Tables(0).Rows(PrintI).Item("entryDate"))
            End Select
            ' A new date gets a thin rule under the current row, then moves down. On a fresh page
            ' this takes the heading at row 0 to the first date line at row 1.
            If RDate <> NowDate Then
                printLine(e, False)
                ' When the page is full, the box is closed and NowStaffID is set to 0. The next
                ' page then repeats the same name and adopts this staff member without treating
                ' the row as a change.
                If imaTateIti + 1 >= printGSuu Then
                    printFooter(e)
                    NowStaffID = 0
                    e.HasMorePages = True
                    Exit Sub
                Else
                    imaTateIti += 1
                    NowDate = RDate
                End If
                colCount = 0
            Else
                ' Same date: the next time goes one column to the right.
                colCount = colCount + 1
            End If
            ' A fifth time on one date wraps to a continuation line, where printMain repeats the
            ' date because colCount is 0.
            If colCount = printColSuu Then
                printLine(e, False)
                If imaTateIti + 1 >= printGSuu Then
                    printFooter(e)
                    NowStaffID = 0
                    e.HasMorePages = True
                    Exit Sub
                Else
                    imaTateIti += 1
                End If
                colCount = 0
            End If
            ' Draws the time cell for the current row and column.
            printMain(e)
        Next
        ' After the last row, the final staff box is closed and printing ends.
        printFooter(e)
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Draws the title, ShiftDate, and company with section at fixed millimetre positions. The
    ''' heights 20, 18 and 16 are raw page units.
    ''' </summary>
    Private Sub printHeader(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim myPen As Pen = New Pen(Drawing.Color.Black, 1)
        Dim linePenW As Pen = New Pen(Drawing.Color.Black, 1.5)
        Dim dashpen As Pen = New Pen(Drawing.Color.Black, 0.4)
        dashpen.DashStyle = Drawing.Drawing2D.DashStyle.Dot

        Dim sf As New Drawing.StringFormat
        '表のタイトル
        Dim rect As Drawing.RectangleF
        rect = New System.Drawing.RectangleF(15 * MiliTanX, 8 * MiliTanY, 70 * MiliTanX, 20)
        sf.Alignment = Drawing.StringAlignment.Near
        sf.LineAlignment = Drawing.StringAlignment.Far
        e.Graphics.DrawString(printTitle, printFontNameBig, System.Drawing.Brushes.Black, rect, sf)
        '日付
        rect = New System.Drawing.RectangleF(90 * MiliTanX, 8 * MiliTanY, 100 * MiliTanX, 18)
        sf.Alignment = Drawing.StringAlignment.Near
        sf.LineAlignment = Drawing.StringAlignment.Far
        e.Graphics.DrawString(ShiftDate, printFontNameNormal, System.Drawing.Brushes.Black, rect, sf)
        '会社名&店舗名
        rect = New System.Drawing.RectangleF(90 * MiliTanX, 25 * MiliTanY, 105 * MiliTanX, 16)
        sf.Alignment = Drawing.StringAlignment.Far
        sf.LineAlignment = Drawing.StringAlignment.Center
        e.Graphics.DrawString(CompanyName & " " & SectionName, printFontNameNormal, System.Drawing.Brushes.Black, rect, sf)
        myPen.Dispose() : linePenW.Dispose() : dashpen.Dispose()
    End Sub

    ''' <summary>
    ''' Centres NowStaffName followed by 様 across the printable width at row imaTateIti and
    ''' underlines it with the heavy pen.
    ''' </summary>
    Private Sub printDayHeader(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim myPen As Pen = New Pen(Drawing.Color.Black, 1)
        Dim linePenW As Pen = New Pen(Drawing.Color.Black, 1.5)
        Dim sf As New Drawing.StringFormat
        Dim rectangle1 As Drawing.RectangleF
        rectangle1 = New System.Drawing.RectangleF(YohakuLeft * MiliTanX,
                                                   topRowTop * MiliTanY + imaTateIti * unitRowHight,
                                                   Haba - (YohakuLeft + YohakuRight) * MiliTanX, unitRowHight)

        sf.Alignment = Drawing.StringAlignment.Center
        sf.LineAlignment = Drawing.StringAlignment.Center

        e.Graphics.DrawString(NowStaffName & "様",
            printFontNameNormal, System.Drawing.Brushes.Black, rectangle1, sf)

        '1行目の下線
        e.Graphics.DrawLine(linePenW, rectangle1.Left, rectangle1.Bottom, rectangle1.Right, rectangle1.Bottom)
        myPen.Dispose() : linePenW.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the time cell at (imaTateIti, colCount). When colCount is 0 it also draws NowDate as
    ''' MM/dd in the left column, followed by a dotted divider.
    ''' </summary>
    Private Sub printMain(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim myPen As Pen = New Pen(Drawing.Color.Black, 1)
        Dim linePenW As Pen = New Pen(Drawing.Color.Black, 1.5)
        Dim dashpen As Pen = New Pen(Drawing.Color.Black, 0.4)
        dashpen.DashStyle = Drawing.Drawing2D.DashStyle.Dot
        Dim sf As New Drawing.StringFormat
        Dim rectangle1 As Drawing.RectangleF
        If colCount = 0 Then
            rectangle1 = New Drawing.RectangleF(YohakuLeft * MiliTanX,
                                                topRowTop * MiliTanY + imaTateIti * unitRowHight,
                                                nameColWidth * MiliTanX, unitRowHight)
            sf.Alignment = Drawing.StringAlignment.Center
            sf.LineAlignment = Drawing.StringAlignment.Center
            e.Graphics.DrawString(NowDate.ToString("MM/dd"),
                                  printFontNameNormal, System.Drawing.Brushes.Black, rectangle1, sf)
            If colCount < printColSuu - 1 Then   '右に罫線をひく
                e.Graphics.DrawLine(dashpen, rectangle1.Right, rectangle1.Top, rectangle1.Right, rectangle1.Bottom)
            End If

        End If

        ' The left edge is 35 mm plus colCount column widths. For example, with the A4 figures,
        ' column 3 starts at about 137.8 + 478.5 ≈ 616.3 units.
        rectangle1 = New Drawing.RectangleF((YohakuLeft + nameColWidth) * MiliTanX + colCount * unitColWidth,
                                            topRowTop * MiliTanY + imaTateIti * unitRowHight,
                                            unitColWidth, unitRowHight)
        sf.Alignment = Drawing.StringAlignment.Center
        sf.LineAlignment = Drawing.StringAlignment.Center

        Dim showstring As String
        Select Case DBType
            Case DBTypes.SQLServer
                showstring = CDate(dtsPrint.Tables(0).Rows(PrintI).Item("startTime")).ToString("HH:mm") & "～"
                showstring = showstring & CDate(dtsPrint.Tables(0).Rows(PrintI).Item("endTime")).ToString("HH:mm")
            Case Else
                ' Non-SQL Server values are converted to Double before FromOADate. The label has
                ' the form HH:mm～HH:mm.
                showstring = Date.FromOADate(CDbl(dtsPrint.Tables(0).Rows(PrintI).Item("startTime"))).ToString("HH:mm") & "～"
                showstring = showstring & Date.FromOADate(CDbl(dtsPrint.Tables(0).Rows(PrintI).Item("endTime"))).ToString("HH:mm")
        End Select

        e.Graphics.DrawString(showstring,
            printFontNameNormal, System.Drawing.Brushes.Black, rectangle1, sf)
        ' A dotted divider follows every column except column 3.
        If colCount < printColSuu - 1 Then   '右に罫線をひく
            e.Graphics.DrawLine(dashpen, rectangle1.Right, rectangle1.Top, rectangle1.Right, rectangle1.Bottom)
        End If
        myPen.Dispose() : linePenW.Dispose() : dashpen.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a rule across the printable width at the bottom of row imaTateIti, using the heavy pen
    ''' when widePen is True.
    ''' </summary>
    Private Sub printLine(ByVal e As System.Drawing.Printing.PrintPageEventArgs,
                          ByVal widePen As Boolean)
        Dim myPen As Pen = New Pen(Drawing.Color.Black, 1)
        Dim linePenW As Pen = New Pen(Drawing.Color.Black, 1.5)
        Dim rect As Drawing.RectangleF
        rect = New System.Drawing.RectangleF(YohakuLeft * MiliTanX,
                                             topRowTop * MiliTanY + imaTateIti * unitRowHight,
                                             Haba - (YohakuLeft + YohakuRight) * MiliTanX, unitRowHight)

        If widePen = True Then
            e.Graphics.DrawLine(linePenW, rect.Left, rect.Bottom, rect.Right, rect.Bottom)
        Else
            e.Graphics.DrawLine(myPen, rect.Left, rect.Bottom, rect.Right, rect.Bottom)
        End If
        myPen.Dispose() : linePenW.Dispose()
    End Sub

    Private Sub printFooter(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim myPen As Pen = New Pen(Drawing.Color.Black, 1)
        Dim linePenW As Pen = New Pen(Drawing.Color.Black, 1.5)
        Dim dashpen As Pen = New Pen(Drawing.Color.Black, 0.4)
        dashpen.DashStyle = Drawing.Drawing2D.DashStyle.Dot
        Dim rect As Drawing.RectangleF
        ' firstTateIti is only ever set to 0 here, so the box runs from the heading row to the
        ' current row. For example, ending at row 12 gives a box 13 rows tall.
        rect = New System.Drawing.RectangleF(YohakuLeft * MiliTanX,
                                             topRowTop * MiliTanY + unitRowHight * firstTateIti,
                                             Haba - (YohakuLeft + YohakuRight) * MiliTanX,
                                             unitRowHight * (imaTateIti - firstTateIti + 1))
        e.Graphics.DrawRectangle(linePenW, rect.X, rect.Y, rect.Width, rect.Height)
        myPen.Dispose() : linePenW.Dispose() : dashpen.Dispose()
    End Sub

End Class                               'End class clsPrintScheduleByStaff
