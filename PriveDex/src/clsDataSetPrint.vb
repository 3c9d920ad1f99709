' Prints the rows of the first table of DtsPrint as a ruled grid with a centred title, column
' headings and an optional totals row. PrintSlip resets the row and column cursors and the shared
' width total. It then starts printing, and pd_PrintPage runs once per page: it calls printHeader,
' then for each row that fits it calls MaxTyousa to measure the row and PrintMain to draw it, and
' it calls PrintFooter after the last row. When the columns exceed PageColSuu, the same rows are
' printed again on following pages for the next band of columns, with column 0 repeated at the
' left. Cells are placed in line units of page height divided by PrintGSuu, and their widths are
' proportional to each item's Haba.
Imports System.Drawing.Printing
Public Class clsDataSetPrint

    ''' <summary>
    ''' Only Tables(0) is read; each of its rows becomes one printed row, and the Name of each
    ''' HyoujiItem is the table column read.
    ''' </summary>
    Public DtsPrint As DataSet
    ''' <summary>
    ''' Height of the heading row in line units; printHeader also uses it to place the first data
    ''' row directly below the headings.
    ''' </summary>
    Public MidasiHeight As Integer
    Public TateYoko As Boolean
    ''' <summary>
    ''' Largest number of cells drawn side by side on one page, counting the repeated column 0 on
    ''' later column bands.
    ''' </summary>
    Public PageColSuu As Integer
    Public HeaderStr As String
    ''' <summary>
    ''' Line units per page; pd_PrintPage overwrites it with 40 for portrait and 36 for landscape
    ''' before any drawing.
    ''' </summary>
    Public PrintGSuu As Integer
    Public DtsHenkan As DataSet
    Public DtsHenkan2 As DataSet
    Public DtsHenkan3 As DataSet
    Public DtsHenkan4 As DataSet
    Public HenkanSuu As Integer
    ''' <summary>
    ''' Compared with each column's HjName over indexes 0 to HenkanSuu-1; a match sends that
    ''' column's value through strHenkan.
    ''' </summary>
    Public HenkanTitle() As String
    ''' <summary>
    ''' Selects the conversion in strHenkan; only 0 produces text.
    ''' </summary>
    Public TypeForHenkan As Integer
    ''' <summary>
    ''' Columns to print, in order; index 0 is the column repeated at the left of every later column
    ''' band.
    ''' </summary>
    Public HyoujiItem() As St_InCode
    Public HyoujiItemSuu As Integer
    Private GoukeiHyouji As Boolean = False
    ''' <summary>
    ''' Running totals by column index, sized in PrintSlip and added to in PrintMain.
    ''' </summary>
    Private GoukeiValue() As Double
    ''' <summary>
    ''' Sum of Haba over the first band's columns. Every cell width is Haba*0.9/TotalHaba*item.Haba,
    ''' so that band fills 90% of the page width.
    ''' </summary>
    Private TotalHaba As Integer
    ''' <summary>
    ''' Row cursor and first column of the current band; both persist between PrintPage calls and
    ''' say where the next page resumes.
    ''' </summary>
    Private PrintI As Integer
    Private PrintJ As Integer
    Private Takasa As Int16
    Private Haba As Int16
    Private PrinterSet As PrinterSettings
    Private printFontName As Font
    Private printFontName2 As Font
    Private printFontName3 As Font
    ''' <summary>
    ''' Set by MaxTyousa and PrintMain when a band stopped at PageColSuu cells with more columns
    ''' still to its right.
    ''' </summary>
    Private flgYokoIreta As Boolean
    ''' <summary>
    ''' Top of the current row in line units, measured below Takasa/8.
    ''' </summary>
    Private TateIti As Integer
    Private MaxGyousuu As Integer
    Private drSimei() As DataRow
    Private GoukeiHonsuu As Integer
    Private TakasaKeisan As Boolean

    ''' <summary>
    ''' Returns False when the table is empty, when printing throws, or on any other caught error,
    ''' and True otherwise, including when the dialog is cancelled.
    ''' </summary>
    Public Function PrintSlip() As Boolean
        If DtsPrint.Tables(0).Rows.Count = 0 Then
            MsgBox("書き出すデータがありませんでした")
            Exit Function
        End If

        Dim ret As Boolean = False

        Try
            Dim pd As New PrintDocument
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            Dim pdi As New PrintDialog
            pdi.Document = pd
            If pdi.ShowDialog = DialogResult.OK Then
                ' Fonts are recreated on every run, and the ones from an earlier run are disposed
                ' first.
                If printFontName IsNot Nothing Then printFontName.Dispose()
                If printFontName2 IsNot Nothing Then printFontName2.Dispose()
                If printFontName3 IsNot Nothing Then printFontName3.Dispose()
                printFontName = New Font("ＭＳ ゴシック", 10)
                printFontName2 = New Font("ＭＳ ゴシック", 13)
                printFontName3 = New Font("ＭＳ ゴシック", 16)

                ' These must be reset before Print, because pd_PrintPage resumes from whatever
                ' PrintI and PrintJ hold.
                PrintI = 0
                PrintJ = 0
                GoukeiHonsuu = 0
                ReDim GoukeiValue(HyoujiItemSuu - 1)
                TotalHaba = 0
                Dim i As Integer
                ' TotalHaba covers only the first band's columns. For example, PageColSuu 3 with
                ' widths 10, 20, 30 and 40 gives 60, so the three first-page cells take 15%, 30%
                ' and 45% of the page width.
                If HyoujiItemSuu > PageColSuu Then
                    For i = 0 To PageColSuu - 1
                        TotalHaba += HyoujiItem(i).Haba
                    Next
                Else
                    For i = 0 To HyoujiItemSuu - 1
                        TotalHaba += HyoujiItem(i).Haba
                    Next
                End If
                Try
                    ' Print raises PrintPage repeatedly until a handler leaves HasMorePages False.
                    pd.Print()
                Catch ex As Exception
                    MsgBox(ex.ToString)
                    Exit Function
                End Try

            End If
            ret = True
        Catch ex As Exception
            Return False
        End Try

        Return ret
    End Function

    Private Sub pd_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim honsuu As Integer = DtsPrint.Tables(0).Rows.Count
        Dim myPen2 As System.Drawing.Pen = _
        New System.Drawing.Pen(System.Drawing.Color.Black, 2)

        ' PageBounds is in hundredths of an inch; a height greater than the width means portrait.
        Dim pbound As Rectangle = e.PageBounds
        Takasa = pbound.Height
        Haba = pbound.Width

        If Takasa > Haba Then
            PrintGSuu = 40
        Else
            PrintGSuu = 36
        End If

        '最初に，ヘッダーを印刷
        Takasa = Takasa * 0.85
        TateIti = 1
        ' printHeader replaces TateIti with MidasiHeight-1, so the first loop step places row one
        ' directly under the headings. For example, MidasiHeight 2 gives 1, which becomes 2 after
        ' adding MaxGyousuu 1.
        PrintHeader(e)
        myPen2.Dispose()
        ' k remembers the first row of this page, so a page that stopped at a column band can
        ' reprint the same rows with the next band.
        Dim k As Integer = PrintI
        ' Starts at 1 because each iteration first advances TateIti by the previous row's height
        ' before measuring the current row.
        MaxGyousuu = 1
        For i As Integer = PrintI To DtsPrint.Tables(0).Rows.Count - 1

            '行数を率いて、はみ出る場合は次のページに回す
            TateIti += MaxGyousuu
            '行数分の縦幅を足して最下部にいったら抜ける
            If TateIti = PrintGSuu Then
                ' When a band has more columns, the same rows move to the next band; when it was
                ' the last band, printing moves on to the next rows from column 0. After the first
                ' band PrintJ advances by PageColSuu-1 because column 0 is repeated. For example,
                ' PageColSuu 5 and 12 columns give bands 0-4, then 0 and 5-8, then 0 and 9-11.
                If flgYokoIreta Then
                    PrintJ += If(PrintJ = 0, PageColSuu, PageColSuu - 1)
                    PrintI = k
                    e.HasMorePages = True
                    Return
                Else
                    PrintJ = 0
                    PrintI = i
                    e.HasMorePages = True
                    Return
                End If
            End If

            ' The row is measured before drawing, so a row taller than the remaining lines moves
            ' whole to the next page.
            MaxGyousuu = Me.MaxTyousa

            '行数分の縦幅を足して最下部にいったら抜ける
            If TateIti + MaxGyousuu > PrintGSuu Then
                If flgYokoIreta Then
                    PrintJ += If(PrintJ = 0, PageColSuu, PageColSuu - 1)
                    PrintI = k
                    e.HasMorePages = True
                    Return
                Else
                    PrintJ = 0
                    PrintI = i
                    e.HasMorePages = True
                    Return
                End If
            Else
                PrintMain(e)
                PrintI += 1
                ' The totals row follows only the last data row, and only after some drawn column
                ' had GoukeiSuru set.
                If i = DtsPrint.Tables(0).Rows.Count - 1 And GoukeiHyouji = True Then
                    TateIti += 1

                    PrintFooter(e)
                End If
            End If

        Next

        ' Reaching the end of the rows still needs more pages when this band had columns to its
        ' right, because the same rows are printed again for the next band.
        If flgYokoIreta Then
            If PrintJ = 0 Then
                PrintJ += PageColSuu
            Else
                PrintJ += PageColSuu - 1
            End If

            PrintI = k
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If

    End Sub
    ''' <summary>
    ''' Draws the title across the top and one boxed heading per column of the current band, then
    ''' sets TateIti so that rows start below the headings.
    ''' </summary>
    Private Sub printHeader(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim myPen2 As System.Drawing.Pen = _
        New System.Drawing.Pen(System.Drawing.Color.Black)

        Dim i1 As Integer
        Dim StrFormat As New StringFormat()
        ' The title box starts one line unit down, spans two line units, and covers 90% of the
        ' width from a 5% margin.
        Dim rctF As New RectangleF(CType(Haba / 20, Single), CType(Takasa / PrintGSuu, Single), CType(Haba - (Haba / 10), Single), CType((Takasa / (PrintGSuu)) * 2, Single))

        StrFormat.Alignment = StringAlignment.Center
        StrFormat.LineAlignment = StringAlignment.Center

        e.Graphics.DrawString(HeaderStr, printFontName3, Brushes.Black, rctF, StrFormat)

        i1 = 0
        For j As Integer = PrintJ To HyoujiItemSuu - 1
            Dim begin As Single
            Dim wdsize As Single
            ' On later bands, column 0's heading is drawn first at the left margin, and the band's
            ' own columns start after it.
            If PrintJ > 0 And i1 = 0 Then
                '従業員コードをプリント
                rctF = New RectangleF(CType(Haba * 0.05, Single), CType(Takasa / 8, Single), CType(Haba * 0.9 / TotalHaba * HyoujiItem(0).Haba, Single), CType(Takasa / PrintGSuu * MidasiHeight, Single))
                StrFormat.Alignment = StringAlignment.Center
                StrFormat.LineAlignment = StringAlignment.Center
                e.Graphics.DrawString(HyoujiItem(0).HjName, printFontName, Brushes.Black, rctF, StrFormat)
                e.Graphics.DrawRectangle(myPen2, rctF.X, rctF.Y, rctF.Width, rctF.Height)
                i1 += 1
            End If

            If i1 = 0 Then
                begin = CType(Haba * 0.05, Single)
                wdsize = CType(Haba * 0.9 / TotalHaba * HyoujiItem(0).Haba, Single)
            Else
                If PrintJ > 0 Then
                    begin = CType(Haba * 0.05 + Haba * 0.9 / TotalHaba * HyoujiItem(0).Haba, Single)
                Else
                    begin = CType(Haba * 0.05, Single)
                End If

                ' x is the margin plus the widths of the band's columns before j. For example, a
                ' margin of 42.5 and prior widths of 153 and 76.5 put column j at 272.
                For j1 = PrintJ To j - 1
                    begin += Haba * 0.9 / TotalHaba * HyoujiItem(j1).Haba
                Next
                wdsize = CType(Haba * 0.9 / TotalHaba * HyoujiItem(j).Haba, Single)
            End If

            rctF = New RectangleF(begin, CType(Takasa / 8, Single), wdsize, CType(Takasa / PrintGSuu * MidasiHeight, Single))
            StrFormat.Alignment = StringAlignment.Center
            StrFormat.LineAlignment = StringAlignment.Center
            e.Graphics.DrawString(HyoujiItem(j).HjName, printFontName, Brushes.Black, rctF, StrFormat)
            e.Graphics.DrawRectangle(myPen2, rctF.X, rctF.Y, rctF.Width, rctF.Height)

            i1 += 1
            ' i1 counts the cells drawn, including the repeated column 0, so the band stops at
            ' PageColSuu cells.
            If PageColSuu = i1 Then
                Exit For
            End If
        Next

        ' Rows are placed at Takasa/8 plus TateIti line units, so this value plus the first row's
        ' step of one lands right under the MidasiHeight-tall heading box.
        TateIti = MidasiHeight - 1
        myPen2.Dispose()
    End Sub
    ''' <summary>
    ''' Returns the number of line units the row at PrintI needs in the current band. This is the
    ''' largest number of lines any converted cell yields when split on &lt;BR&gt;, and at least 1,
    ''' since plain cells count as one line. It also sets flgYokoIreta with the same band limit as
    ''' PrintMain, which pd_PrintPage reads when the row does not fit.
    ''' </summary>
    Private Function MaxTyousa() As Integer

        TakasaKeisan = True

        Dim strFindHenkan As String
        Dim TempGyou() As String
        Dim i1 As Integer = 0
        Dim i2 As Integer
        Dim TempFlg As Boolean
        strFindHenkan = ""

        flgYokoIreta = False
        MaxGyousuu = 1
        For j As Integer = PrintJ To HyoujiItemSuu - 1

            If PrintJ > 0 And i1 = 0 Then

                '変換の対象かしべる
                TempFlg = False
                For i2 = 0 To HenkanSuu - 1
                    If HyoujiItem(0).HjName = HenkanTitle(i2) Then
                        TempFlg = True

                        ' A null value converts to an empty string, which still splits into a
                        ' single line.
                        If IsDBNull(DtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(0).Name)) = False Then
                            strFindHenkan = strHenkan(i2, DtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(0).Name))
                        Else
                            strFindHenkan = ""
                        End If

                        Exit For
                    End If
                Next
                If TempFlg Then
                    '文字列を分解

                    TempGyou = Split(strFindHenkan, "<BR>")

                    i2 = UBound(TempGyou)
                    If MaxGyousuu < i2 Then
                        MaxGyousuu = i2
                    End If
                End If

                i1 += 1
            End If



            TempFlg = False
            For i2 = 0 To HenkanSuu - 1
                If HyoujiItem(j).HjName = HenkanTitle(i2) Then
                    TempFlg = True

                    If IsDBNull(DtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(j).Name)) = False Then
                        strFindHenkan = strHenkan(i2, DtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(j).Name))
                    Else
                        strFindHenkan = ""
                    End If

                    Exit For
                End If
            Next
            If TempFlg Then
                '文字列を分解

                TempGyou = Split(strFindHenkan, "<BR>")

                ' UBound plus one is the line count. For example, a<BR>b<BR>c splits into three
                ' parts with UBound 2, giving 3 lines.
                i2 = UBound(TempGyou)
                i2 += 1
                If MaxGyousuu < i2 Then
                    MaxGyousuu = i2
                End If
            End If


            i1 += 1
            ' Stopping here with columns still to the right marks that another column band is
            ' needed.
            If PageColSuu = i1 And j < HyoujiItemSuu - 1 Then
                flgYokoIreta = True
                Exit For
            End If
        Next

        TakasaKeisan = False
        Return MaxGyousuu
    End Function
    ''' <summary>
    ''' Draws the row at PrintI for the current band and adds totalled columns into GoukeiValue.
    ''' Each cell is MaxGyousuu line units tall, so all cells of the row share the tallest height.
    ''' </summary>
    Private Sub PrintMain(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim myPen2 As System.Drawing.Pen = _
                New System.Drawing.Pen(System.Drawing.Color.Black)
        Dim myPen3 As System.Drawing.Pen = _
                New System.Drawing.Pen(System.Drawing.Color.Black)
        myPen3.DashStyle() = Drawing2D.DashStyle.Solid

        Dim i1 As Integer
        Dim StrFormat As New StringFormat()
        Dim strFindHenkan As String
        Dim TempGyou() As String
        Dim TempFlg As Boolean
        strFindHenkan = ""
        Dim i2 As Integer

        i1 = 0
        flgYokoIreta = False

        For j As Integer = PrintJ To HyoujiItemSuu - 1
            'データ項目を取得
            Dim begin As Single
            Dim wdsize As Single
            ' On later bands, column 0 is drawn first at the left margin as a key for the row; it
            ' is not added to the totals here.
            If PrintJ > 0 And i1 = 0 Then

                '変換の対象かしべる
                TempFlg = False
                For i2 = 0 To HenkanSuu - 1
                    If HyoujiItem(0).HjName = HenkanTitle(i2) Then
                        TempFlg = True
                        If IsDBNull(DtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(0).Name)) = False Then
                            strFindHenkan = strHenkan(i2, DtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(0).Name))

                        Else
                            strFindHenkan = ""
                        End If
                        Exit For
                    End If
                Next

                '変換の対象だった場合
                If TempFlg Then
                    '文字列を分解

                    TempGyou = Split(strFindHenkan, "<BR>")

                    ' <BR> markers become line breaks, so DrawString puts the converted text on
                    ' separate lines within the cell.
                    i2 = UBound(TempGyou)
                    strFindHenkan = ""
                    For i = 0 To i2
                        If i > 0 Then
                            strFindHenkan = strFindHenkan & vbNewLine
                        End If
                        strFindHenkan = strFindHenkan & TempGyou(i)
                    Next

                    '改行をはさんで並べていく
                    Dim rct As New RectangleF(CType(Haba * 0.05, Single), CType(Takasa / 8 + ((Takasa / PrintGSuu) * TateIti), Single), CType(Haba * 0.9 / TotalHaba * HyoujiItem(0).Haba, Single), CType(Takasa / PrintGSuu * MaxGyousuu, Single))
                    StrFormat.Alignment = HyoujiItem(0).AlignP
                    StrFormat.LineAlignment = StringAlignment.Center
                    e.Graphics.DrawRectangle(myPen2, rct.X, rct.Y, rct.Width, rct.Height)

                    e.Graphics.DrawString(strFindHenkan, printFontName, Brushes.Black, rct, StrFormat)

                Else

                    Dim rct As New RectangleF(CType(Haba * 0.05, Single), CType(Takasa / 8 + ((Takasa / PrintGSuu) * TateIti), Single), CType(Haba * 0.9 / TotalHaba * HyoujiItem(0).Haba, Single), CType(Takasa / PrintGSuu * MaxGyousuu, Single))
                    StrFormat.Alignment = HyoujiItem(0).AlignP
                    StrFormat.LineAlignment = StringAlignment.Center

                    e.Graphics.DrawString(DtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(0).Name).ToString, printFontName, Brushes.Black, rct, StrFormat)
                    e.Graphics.DrawRectangle(myPen2, rct.X, rct.Y, rct.Width, rct.Height)

                End If
                i1 += 1
            End If
            If i1 = 0 Then
                begin = CType(Haba * 0.05, Single)
                wdsize = CType(Haba * 0.9 / TotalHaba * HyoujiItem(0).Haba, Single)
                StrFormat.Alignment = HyoujiItem(0).AlignP
            Else
                If PrintJ > 0 Then
                    begin = CType(Haba * 0.05 + Haba * 0.9 / TotalHaba * HyoujiItem(0).Haba, Single)
                Else
                    begin = CType(Haba * 0.05, Single)
                End If

                For j1 = PrintJ To j - 1
                    begin += Haba * 0.9 / TotalHaba * HyoujiItem(j1).Haba
                Next
                wdsize = CType(Haba * 0.9 / TotalHaba * HyoujiItem(j).Haba, Single)
                StrFormat.Alignment = HyoujiItem(j).AlignP
            End If

            '変換の対象かしべる
            TempFlg = False
            ' This is the same column-to-conversion lookup as in MaxTyousa, so the drawn lines
            ' match the measured height.
            For i2 = 0 To HenkanSuu - 1
                If HyoujiItem(j).HjName = HenkanTitle(i2) Then
                    TempFlg = True
                    If IsDBNull(DtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(j).Name)) = False Then
                        strFindHenkan = strHenkan(i2, DtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(j).Name))
                        Exit For
                    Else
                        strFindHenkan = ""
                        Exit For
                    End If

                End If
            Next

            ' The cell value is added as a number each time the cell is drawn; null cells add
            ' nothing.
            If HyoujiItem(j).GoukeiSuru Then
                GoukeiHyouji = True
                If Not IsDBNull(DtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(j).Name)) Then GoukeiValue(j) += DtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(j).Name)
            End If
            '変換の対象だった場合
            If TempFlg Then
                '文字列を分解

                TempGyou = Split(strFindHenkan, "<BR>")

                i2 = UBound(TempGyou)
                strFindHenkan = ""
                For i = 0 To i2
                    If i > 0 Then
                        strFindHenkan = strFindHenkan & vbNewLine
                    End If
                    strFindHenkan = strFindHenkan & TempGyou(i)
                Next

                '改行をはさんで並べていく
                Dim rct As New RectangleF(begin, CType(Takasa / 8 + ((Takasa / PrintGSuu) * TateIti), Single), wdsize, CType(Takasa / PrintGSuu * MaxGyousuu, Single))
                StrFormat.LineAlignment = StringAlignment.Center
                e.Graphics.DrawString(strFindHenkan, printFontName, Brushes.Black, rct, StrFormat)
                e.Graphics.DrawRectangle(myPen2, rct.X, rct.Y, rct.Width, rct.Height)

            Else

                Dim rct As New RectangleF(begin, CType(Takasa / 8 + ((Takasa / PrintGSuu) * TateIti), Single), wdsize, CType(Takasa / PrintGSuu * MaxGyousuu, Single))
                StrFormat.LineAlignment = StringAlignment.Center
                e.Graphics.DrawString(DtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(j).Name).ToString, printFontName, Brushes.Black, rct, StrFormat)
                e.Graphics.DrawRectangle(myPen2, rct.X, rct.Y, rct.Width, rct.Height)
            End If
            i1 += 1
            ' flgYokoIreta is cleared at the start of each row and set again here, so it reflects
            ' the band of the last drawn row.
            If PageColSuu = i1 And j < HyoujiItemSuu - 1 Then
                flgYokoIreta = True
                Exit For
            End If
        Next
        i2 = MaxGyousuu
        myPen2.Dispose()
        myPen3.Dispose()

    End Sub
    ''' <summary>
    ''' Draws one totals row of single-line cells across the current band at TateIti. The label goes
    ''' in column 0, and totals elsewhere are right-aligned.
    ''' </summary>
    Private Sub PrintFooter(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim myPen2 As System.Drawing.Pen = _
                New System.Drawing.Pen(System.Drawing.Color.Black)
        Dim myPen3 As System.Drawing.Pen = _
                New System.Drawing.Pen(System.Drawing.Color.Black)
        myPen3.DashStyle() = Drawing2D.DashStyle.Solid

        Dim i1 As Integer = 0
        Dim StrFormat As New StringFormat()

        For j As Integer = PrintJ To HyoujiItemSuu - 1

            ' On later bands, the repeated column 0 cell carries the label.
            If PrintJ > 0 And i1 = 0 Then
                Dim rct As New RectangleF(CType(Haba * 0.05, Single), CType(Takasa / 8 + ((Takasa / PrintGSuu) * TateIti), Single), CType(Haba * 0.9 / TotalHaba * HyoujiItem(0).Haba, Single), CType(Takasa / PrintGSuu, Single))
                StrFormat.Alignment = StringAlignment.Center
                StrFormat.LineAlignment = StringAlignment.Center
                e.Graphics.DrawString("合計", printFontName, Brushes.Black, rct, StrFormat)
                e.Graphics.DrawRectangle(myPen2, rct.X, rct.Y, rct.Width, rct.Height)
                i1 += 1
            End If

            Dim begin As Single
            Dim wdsize As Single
            If i1 = 0 Then
                begin = CType(Haba * 0.05, Single)
                wdsize = CType(Haba * 0.9 / TotalHaba * HyoujiItem(0).Haba, Single)
                StrFormat.Alignment = StringAlignment.Center
            Else
                If PrintJ > 0 Then
                    begin = CType(Haba * 0.05 + Haba * 0.9 / TotalHaba * HyoujiItem(0).Haba, Single)
                Else
                    begin = CType(Haba * 0.05, Single)
                End If

                For j1 = PrintJ To j - 1
                    begin += Haba * 0.9 / TotalHaba * HyoujiItem(j1).Haba
                Next
                wdsize = CType(Haba * 0.9 / TotalHaba * HyoujiItem(j).Haba, Single)
                StrFormat.Alignment = StringAlignment.Far
            End If

            Dim rct2 = New RectangleF(begin, CType(Takasa / 8 + ((Takasa / PrintGSuu) * TateIti), Single), wdsize, CType(Takasa / PrintGSuu, Single))
            StrFormat.LineAlignment = StringAlignment.Center
            ' Zurasi columns without GoukeiSuru show the total of the column to their left, and
            ' Zurasi columns with it show nothing. All other columns show their own total, which
            ' stays 0 for columns never totalled.
            If j = 0 Then
                e.Graphics.DrawString("合計", printFontName, Brushes.Black, rct2, StrFormat)
            ElseIf HyoujiItem(j).Zurasi Then
                If Not HyoujiItem(j).GoukeiSuru Then
                    e.Graphics.DrawString(GoukeiValue(j - 1).ToString, printFontName, Brushes.Black, rct2, StrFormat)
                End If
            Else
                e.Graphics.DrawString(GoukeiValue(j).ToString, printFontName, Brushes.Black, rct2, StrFormat)

            End If
            e.Graphics.DrawRectangle(myPen2, rct2.X, rct2.Y, rct2.Width, rct2.Height)

            i1 += 1
            If PageColSuu = i1 And j < HyoujiItemSuu - 1 Then
                Exit For
            End If
        Next
        myPen2.Dispose()
        myPen3.Dispose()
    End Sub
    ''' <summary>
    ''' With TypeForHenkan 0, splits the text on a colon and pads each part, parsed as an integer,
    ''' to two digits; for example, 9:5 becomes 09:05. Any other type returns an empty string, and
    ''' HenkanPat is not read. A value with no colon leaves TempSplit(1) out of range, which throws.
    ''' </summary>
    Private Function strHenkan(ByVal HenkanPat As Integer, ByVal MotoStr As String) As String
        strHenkan = ""
        Dim TempSplit() As String
        Select Case TypeForHenkan
            Case 0
                TempSplit = Split(MotoStr, ":")
                strHenkan = CType(TempSplit(0), Integer).ToString("0#") & ":" & CType(TempSplit(1), Integer).ToString("0#")
        End Select
        'できあがったら返し
    End Function

    ''' <summary>
    ''' One printable column. Name is the table column read, HjName is the heading text and the key
    ''' matched against HenkanTitle, Haba is its relative width, and AlignP is the cell alignment.
    ''' GoukeiSuru and Zurasi control the totals row as PrintFooter uses them.
    ''' </summary>
    Public Structure St_InCode
        Dim Name As String
        Dim HjName As String
        Dim Haba As Double
        Dim GoukeiSuru As Boolean
        Dim Zurasi As Boolean
        Dim AlignP As StringAlignment

    End Structure

End Class
