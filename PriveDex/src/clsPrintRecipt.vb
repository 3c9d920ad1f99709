' Prints pay slips from the first table of a DataSet, one slip per row, stacked two per sheet or
' one per sheet. The caller fills the public fields first: the data, header texts, the HyoujiItem
' column list and the TeateSuu/KoujoSuu counts. Then it calls printSlip, which sets up the
' PrintDocument and the millimetre layout constants and starts printing. Each PrintPage event
' resumes at row PrintI and places each slip by its vertical offset TopPix. It calls printHeader
' and then printMain, and both read the current row through the shared PrintI index. Positions are
' worked out in millimetres and scaled to page units by MiliTanX/MiliTanY.
Option Strict Off
Option Explicit On
Imports System.Drawing.Printing


''' <summary>
''' Every field except the private layout state is input that the caller sets before printSlip. The
''' private fields carry state from printSlip into the PrintPage handler and across its repeated
''' calls.
''' </summary>
Public Class clsPrintRecipt
    '横向き印刷フラグ
    Public YokoMuki As Boolean
    '印刷データ
    Public dtsPrint As DataSet
    'プリンタの設定用
    Public doPrinterPaperNo As Int32 'ドキュメントのPaperSizeの設定用
    ''' <summary>
    ''' Both indices are used only when a printer name is set and both are zero or more; otherwise
    ''' the printer's default paper and tray stay in place.
    ''' </summary>
    Public doPrinterTrayNo As Int32 'ドキュメントのPrinter.Bin(トレー)の設定用
    '一枚印刷
    Public eachPaper As Boolean

    '支払月
    Public payMonth As String
    '処理月
    Public ShiftDate As String
    '雇用主
    Public CompanyName As String
    Public SectionName As String

    ''' <summary>
    ''' Takasa/Haba hold the printable page bounds in Graphics page units, and pHeight/pWidth hold
    ''' the paper size in millimetres, already swapped for landscape.
    ''' </summary>
    Private Takasa As Short, Haba As Short, pHeight As Double, pWidth As Double
    ''' <summary>
    ''' Page units per millimetre, so a layout value in mm times MiliTanX gives a drawing
    ''' coordinate.
    ''' </summary>
    Private MiliTanY As Single, MiliTanX As Single
    ''' <summary>
    ''' Layout constants in millimetres: the grid starts 32 mm below the slip's top, row height is
    ''' based on a 275 mm bottom, and there are 10 mm left and 13 mm right margins.
    ''' </summary>
    Private topRowTop As Integer, bottomRowBtm As Integer, YohakuLeft As Integer, YohakuRight As Integer
    ''' <summary>
    ''' Row index into dtsPrint.Tables(0) that is kept between PrintPage calls, so each new page
    ''' resumes at the first row not yet printed.
    ''' </summary>
    Private PrintI As Integer
    '印刷するデータのINDEX番号

    Private printFontNameNormal As Font
    Private printFontNameMiddle As Font
    Private printFontNameBig As Font
    ''' <summary>
    ''' Number of rows the 32–275 mm span is divided into (printGSuu) and number of equal grid
    ''' columns (printColSuu).
    ''' </summary>
    Private printGSuu As Integer
    Private printColSuu As Integer


    Private unitRowHight As Double
    Private unitColWidth As Double
    ''' <summary>
    ''' Grid row cursor inside printMain; the caller resets it to 0 before each slip.
    ''' </summary>
    Private imaTateIti As Integer
    Private firstTateIti As Integer

    '上下に配置するとき

    '縦何枚目か
    Private JougeCount As Integer
    'Single から Double に変更
    Private TopPix As Double

    ''' <summary>
    ''' Number of allowance items and deduction items; they shift every later HyoujiItem index used
    ''' by printMain.
    ''' </summary>
    Public TeateSuu As Integer
    Public KoujoSuu As Integer

    ''' <summary>
    ''' Name is the DataRow column the value is read from; HjName is the label printed beside it.
    ''' </summary>
    Public Structure St_InCode
        '項目名
        Dim Name As String
        Dim HjName As String
    End Structure
    ''' <summary>
    ''' printMain reads this array by fixed position and never uses index 0: 1–2 attendance,
    ''' 3..6+TeateSuu pay, then 3 misc/insurance items, KoujoSuu deductions, 2 social-insurance
    ''' totals, 3 more items and a final total at 15+TeateSuu+KoujoSuu.
    ''' </summary>
    Public HyoujiItem() As St_InCode
    Public HyoujiItemSuu As Integer
    ''' <summary>
    ''' Returns True when printing finished or there was nothing to print, and False when Print
    ''' threw. The error is shown in a message box, not rethrown.
    ''' </summary>
    Public Function printSlip() As Boolean
      Dim pd As PrintDocument
      Dim setPrint As PrinterSettings
      Dim success As Boolean = False '関数の戻り値

      ' With no rows, a message is shown and True is returned, so a caller cannot tell an empty
      ' job from a printed one.
      If dtsPrint.Tables(0).Rows.Count = 0 Then
         MsgBox("印刷するデータがありません")
         Return True
      End If

      '印刷用のクラスを生成

      pd = New PrintDocument

      'AddHandlerを使用してPrintPageイベントにイベント・ハンドラを追加

      AddHandler pd.PrintPage, AddressOf pd_PrintPage

      ' The paper and tray are chosen by index into the collections of the printer just named, so
      ' the indices must match that printer's lists.
      If pbl_printerName <> "" And doPrinterPaperNo >= 0 And doPrinterTrayNo >= 0 Then
         pd.PrinterSettings.PrinterName = pbl_printerName
         pd.DefaultPageSettings.PaperSource = pd.PrinterSettings.PaperSources(doPrinterTrayNo)
         pd.DefaultPageSettings.PaperSize = pd.PrinterSettings.PaperSizes(doPrinterPaperNo)
      End If

      '各種プリンタ設定

      '横向き
      pd.DefaultPageSettings.Landscape = YokoMuki

      setPrint = pd.PrinterSettings
      pd.PrinterSettings = setPrint


      '単位はインチ
      '単位を変更
      If YokoMuki = False Then
	      ' PaperSize is in hundredths of an inch; /100*25.4 gives mm, e.g. a width of 827 becomes
	      ' 827/100*25.4 ≈ 210.06 mm.
	      pWidth = pd.DefaultPageSettings.PaperSize.Width / 100 * 25.4 '1974.9
	      pHeight = pd.DefaultPageSettings.PaperSize.Height / 100 * 25.4 '1400.2
      Else
	      ' In landscape the paper's height becomes the horizontal extent, so the two values are
	      ' swapped to keep pWidth horizontal on the page.
	      pWidth = pd.DefaultPageSettings.PaperSize.Height / 100 * 25.4 '1974.9
	      pHeight = pd.DefaultPageSettings.PaperSize.Width / 100 * 25.4 '1400.2
      End If

      ' The fonts are created here and released in the Finally block, so they exist only while
      ' Print runs and its PrintPage events fire.
      printFontNameNormal = New Font("ＭＳ ゴシック", 10.0!)
      printFontNameMiddle = New Font("ＭＳ ゴシック", 11.0!)
      printFontNameBig = New Font("ＭＳ ゴシック", 14.0!)
      ' 42 rows over 275−32 = 243 mm gives about 5.79 mm per grid row; 7 columns hold label/value
      ' pairs side by side.
      printGSuu = 42
      printColSuu = 7
      topRowTop = 32
      bottomRowBtm = 275
      YohakuLeft = 10
      YohakuRight = 13

      ' Both counters must be reset before Print, because the PrintPage handler continues from
      ' whatever PrintI holds.
      PrintI = 0
      '何枚目から印刷するかのカウントアップ
      JougeCount = 0

      Try
         pd.Print() '印刷実行
      Catch ex As Exception

         MsgBox(ex.ToString)
         Return False
      Finally
         printFontNameNormal.Dispose()
         printFontNameMiddle.Dispose()
         printFontNameBig.Dispose()
         pd.Dispose()
      End Try

      success = True

      Return success
   End Function

	''' <summary>
	''' Called once per physical page; each call draws up to two slips and sets HasMorePages to ask
	''' for another call.
	''' </summary>
	Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
		Dim i As Integer
		Dim ePageBounds As Rectangle = e.PageBounds
		' Page bounds are truncated to Short and divided by the paper size in mm to get units per
		' mm, e.g. a width of 827 over 210.06 mm gives MiliTanX ≈ 3.94.
		Takasa = CShort(ePageBounds.Height)
		Haba = CShort(ePageBounds.Width)
		MiliTanX = CSng(Haba / pWidth)
		MiliTanY = CSng(Takasa / pHeight)


		'１行の高さを算定
		unitRowHight = ((bottomRowBtm * MiliTanY) - (topRowTop * MiliTanY)) / printGSuu
		'１列の幅を算定
		unitColWidth = ((Haba) - ((YohakuLeft + YohakuRight) * MiliTanX)) / printColSuu


		' Slot counter and offset restart on every page, so the first slip of each page lands at
		' the top.
		JougeCount = 0
		TopPix = 0
		'印刷すべきデータがある回数だけする

		For i = PrintI To dtsPrint.Tables(0).Rows.Count - 1
			' PrintI is updated before drawing because printHeader and printMain read the row
			' through it.
			PrintI = i

			'カウントアップ
			JougeCount += 1
			' The first slip is drawn at offset 0 and the second at half the page height, so two
			' slips share one sheet.
			TopPix = (JougeCount - 1) * (Takasa / 2)

			'今何列目を印刷するのか

			If JougeCount = 3 Then
				' A third slip does not fit, so the page ends here; PrintI already equals i, and
				' the next page starts with this same row.
				e.HasMorePages = True
				Exit Sub
			End If
			'印刷ヘッダー
			printHeader(e)
			imaTateIti = 0
			'印刷メイン
			printMain(e)

			' In one-per-sheet mode the page ends after each slip except the last; PrintI is
			' advanced so the next call starts at the following row.
			If eachPaper = True And i < dtsPrint.Tables(0).Rows.Count - 1 Then
				PrintI += 1
				e.HasMorePages = True
				Exit Sub
			End If

		Next i

		' Reached only after the last row is drawn, which ends the print job.
		e.HasMorePages = False

	End Sub

	''' <summary>
	''' Draws the slip title with the pay month, the processing-month text, the staff name with 様
	''' and the employer/section line. Each item is placed at fixed mm offsets below TopPix.
	''' </summary>
	Private Sub printHeader(ByVal e As PrintPageEventArgs)
		Dim p As New Pen(Color.Black, 1)
		Dim p1 As New Pen(Color.Black, 1.5!)
		Dim dotPen As New Pen(Color.Black, 0.4!)
		dotPen.DashStyle = Drawing2D.DashStyle.Dot


		Dim TextFormat As New System.Drawing.StringFormat
		Dim r As RectangleF

		' The title box is 70 mm wide but has a fixed height of 20 page units, which is not scaled
		' by MiliTanY.
		r = New RectangleF(15 * MiliTanX, TopPix + (8 * MiliTanY), (70 * MiliTanX), 20)
		TextFormat.Alignment = StringAlignment.Near
		TextFormat.LineAlignment = StringAlignment.Far
		e.Graphics.DrawString("給料明細 : " & payMonth, printFontNameBig, System.Drawing.Brushes.Black, r, TextFormat)

		r = New RectangleF(90 * MiliTanX, TopPix + (8 * MiliTanY), (100 * MiliTanX), 18)
		TextFormat.Alignment = StringAlignment.Near
		TextFormat.LineAlignment = StringAlignment.Far
		e.Graphics.DrawString(ShiftDate, printFontNameNormal, System.Drawing.Brushes.Black, r, TextFormat)

		'名前

		r = New RectangleF(30 * MiliTanX, TopPix + (20 * MiliTanY), (60 * MiliTanX), 18)
		' The name comes from the StaffName column of the current row PrintI.
		TextFormat.Alignment = StringAlignment.Center
		TextFormat.LineAlignment = StringAlignment.Center
		e.Graphics.DrawString(dtsPrint.Tables(0).Rows(PrintI).Item("StaffName") & "様", printFontNameMiddle, System.Drawing.Brushes.Black, r, TextFormat)

		' The employer text is right-aligned in a box running from 90 mm to 195 mm.
		r = New RectangleF(90 * MiliTanX, TopPix + (25 * MiliTanY), (105 * MiliTanX), 16)
		TextFormat.Alignment = StringAlignment.Far
		TextFormat.LineAlignment = StringAlignment.Center
		e.Graphics.DrawString(CompanyName & " " & SectionName, printFontNameNormal, System.Drawing.Brushes.Black, r, TextFormat)

		p.Dispose()
		p1.Dispose()
		dotPen.Dispose()


	End Sub

	''' <summary>
	''' Lays out the body as a grid of label/value cells moving down from row imaTateIti. It draws
	''' cell separators as it goes, then frames the whole grid with a thick rectangle whose height
	''' comes from the final row count.
	''' </summary>
	Private Sub printMain(ByVal e As PrintPageEventArgs)
		Dim p As New Pen(Color.Black, 1)
		Dim p1 As New Pen(Color.Black, 1.5!)
		Dim r As RectangleF
		Dim TextFormat As New System.Drawing.StringFormat
		Dim imaRetuIti As Integer = 0
		Dim i As Integer

		' A full-width section heading row with a thick rule under it.
		r = New RectangleF(YohakuLeft * MiliTanX, TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), (Haba) - ((YohakuLeft + YohakuRight) * MiliTanX), unitRowHight)
		TextFormat.Alignment = StringAlignment.Center
		TextFormat.LineAlignment = StringAlignment.Center

		e.Graphics.DrawString("勤怠関係", printFontNameNormal, System.Drawing.Brushes.Black, r, TextFormat) '新ヘッダ見出し
		e.Graphics.DrawLine(p1, r.Left, r.Bottom, r.Right, r.Bottom)

		imaTateIti += 1
		imaRetuIti = 0

		'基本の項目印字
		For i = 1 To 2
			' Each item takes two adjacent columns: the label in column imaRetuIti and its value
			' in the next one. Items 1 and 2 therefore fill columns 0–3 of a single row.
			r = New RectangleF((YohakuLeft * MiliTanX) + (imaRetuIti * unitColWidth), TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), unitColWidth, unitRowHight)
			TextFormat.Alignment = StringAlignment.Center
			TextFormat.LineAlignment = StringAlignment.Center
			e.Graphics.DrawString(HyoujiItem(i).HjName, printFontNameNormal, System.Drawing.Brushes.Black, r, TextFormat)

			' A right-hand separator is drawn for every column except the last (index 6), where
			' the outer frame closes the row.
			If imaRetuIti < printColSuu - 1 Then
				e.Graphics.DrawLine(p, r.Right, r.Top, r.Right, r.Bottom)
			End If

			imaRetuIti += 1

			r = New RectangleF((YohakuLeft * MiliTanX) + (imaRetuIti * unitColWidth), TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), unitColWidth, unitRowHight)
			TextFormat.Alignment = StringAlignment.Far
			TextFormat.LineAlignment = StringAlignment.Center
			' The attendance values are printed as raw text with CStr, unlike the money values
			' later, which are formatted.
			e.Graphics.DrawString(CStr(dtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(i).Name)), printFontNameNormal, System.Drawing.Brushes.Black, r, TextFormat)

			If imaRetuIti < printColSuu - 1 Then
				e.Graphics.DrawLine(p, r.Right, r.Top, r.Right, r.Bottom)
			End If
			imaRetuIti += 1
		Next

		'1行改行
		r = New RectangleF(YohakuLeft * MiliTanX, TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), (Haba) - ((YohakuLeft + YohakuRight) * MiliTanX), unitRowHight)
		e.Graphics.DrawLine(p1, r.Left, r.Bottom, r.Right, r.Bottom)
		imaTateIti += 1


		'支給関係ヘッダー 新規追加
		r = New RectangleF(YohakuLeft * MiliTanX, TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), (Haba) - ((YohakuLeft + YohakuRight) * MiliTanX), unitRowHight)
		TextFormat.Alignment = StringAlignment.Center
		TextFormat.LineAlignment = StringAlignment.Center
		e.Graphics.DrawString("支給関係", printFontNameNormal, System.Drawing.Brushes.Black, r, TextFormat) '新ヘッダ見出し
		e.Graphics.DrawLine(p1, r.Left, r.Bottom, r.Right, r.Bottom)
		imaTateIti += 1


		imaRetuIti = 0
		' Pay items use a different layout: one column per item, with the label in the current row
		' and the value in the row below. Seven items fill a two-row band, and items whose value
		' rounds to 0 are left out entirely.
		For i = 3 To 6 + TeateSuu
			'0ならスルー
			If CInt(Val(dtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(i).Name))) = 0 Then
				Continue For
			End If

			r = New RectangleF((YohakuLeft * MiliTanX) + (imaRetuIti * unitColWidth), TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), unitColWidth, unitRowHight)
			TextFormat.Alignment = StringAlignment.Center
			TextFormat.LineAlignment = StringAlignment.Center
			e.Graphics.DrawString(HyoujiItem(i).HjName, printFontNameNormal, System.Drawing.Brushes.Black, r, TextFormat)

			If imaRetuIti < printColSuu - 1 Then
				e.Graphics.DrawLine(p, r.Right, r.Top, r.Right, r.Bottom)
			End If

			' The value cell sits at imaTateIti + 1, the second row of the current two-row band.
			r = New RectangleF((YohakuLeft * MiliTanX) + (imaRetuIti * unitColWidth), TopPix + (topRowTop * MiliTanY) + ((imaTateIti + 1) * unitRowHight), unitColWidth, unitRowHight)
			TextFormat.Alignment = StringAlignment.Far
			TextFormat.LineAlignment = StringAlignment.Center
			' Val turns the cell into a number and CInt rounds it. The escaped backslash prints a
			' literal backslash before the grouped digits, so 12345 prints as \12,345.
			e.Graphics.DrawString(CInt(Val(dtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(i).Name))).ToString("\\###,##0"), printFontNameNormal, System.Drawing.Brushes.Black, r, TextFormat)

			If imaRetuIti < printColSuu - 1 Then
				e.Graphics.DrawLine(p, r.Right, r.Top, r.Right, r.Bottom)
			End If
			imaRetuIti += 1

			'列が埋まっていれば改行する
			If imaRetuIti = printColSuu Then
				' Once all 7 columns hold an item, rules are drawn under both rows of the band and
				' the cursor moves down two rows to start a new band.
				r = New RectangleF(YohakuLeft * MiliTanX, TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), (Haba) - ((YohakuLeft + YohakuRight) * MiliTanX), unitRowHight)
				e.Graphics.DrawLine(p, r.Left, r.Bottom, r.Right, r.Bottom)
				imaTateIti += 1
				r = New RectangleF(YohakuLeft * MiliTanX, TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), (Haba) - ((YohakuLeft + YohakuRight) * MiliTanX), unitRowHight)
				e.Graphics.DrawLine(p, r.Left, r.Bottom, r.Right, r.Bottom)
				imaTateIti += 1
				imaRetuIti = 0
			End If
		Next

		'前の処理がなければ改行
		If imaRetuIti > 0 Then
			' Closes a partly filled band the same way. When every pay item was zero, no band was
			' started and no rows are added.
			r = New RectangleF(YohakuLeft * MiliTanX, TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), (Haba) - ((YohakuLeft + YohakuRight) * MiliTanX), unitRowHight)
			e.Graphics.DrawLine(p, r.Left, r.Bottom, r.Right, r.Bottom)
			imaTateIti += 1
			r = New RectangleF(YohakuLeft * MiliTanX, TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), (Haba) - ((YohakuLeft + YohakuRight) * MiliTanX), unitRowHight)
			e.Graphics.DrawLine(p, r.Left, r.Bottom, r.Right, r.Bottom)
			imaTateIti += 1
			imaRetuIti = 0
		End If

		'雑収入と保険
		imaRetuIti = printColSuu - 6
		' Three label/value pairs start at column 7−6 = 1, so they fill columns 1–6 of one row;
		' zero values are still printed here.
		For i = 0 To 2
			r = New RectangleF((YohakuLeft * MiliTanX) + (imaRetuIti * unitColWidth), TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), unitColWidth, unitRowHight)
			TextFormat.Alignment = StringAlignment.Center
			TextFormat.LineAlignment = StringAlignment.Center
			' These items sit right after the pay items, at indices 7+TeateSuu to 9+TeateSuu.
			e.Graphics.DrawString(HyoujiItem(7 + TeateSuu + i).HjName, printFontNameNormal, System.Drawing.Brushes.Black, r, TextFormat)

			If imaRetuIti < printColSuu - 1 Then
				e.Graphics.DrawLine(p, r.Right, r.Top, r.Right, r.Bottom)
			End If

			imaRetuIti += 1

			r = New RectangleF((YohakuLeft * MiliTanX) + (imaRetuIti * unitColWidth), TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), unitColWidth, unitRowHight)
			TextFormat.Alignment = StringAlignment.Far
			TextFormat.LineAlignment = StringAlignment.Center
			e.Graphics.DrawString(CInt(Val(dtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(7 + TeateSuu + i).Name))).ToString("\\###,##0"), printFontNameNormal, System.Drawing.Brushes.Black, r, TextFormat)

			If imaRetuIti < printColSuu - 1 Then
				e.Graphics.DrawLine(p, r.Right, r.Top, r.Right, r.Bottom)
			End If
			imaRetuIti += 1
		Next


		'l行改行
		r = New RectangleF(YohakuLeft * MiliTanX, TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), (Haba) - ((YohakuLeft + YohakuRight) * MiliTanX), unitRowHight)
		e.Graphics.DrawLine(p1, r.Left, r.Bottom, r.Right, r.Bottom)
		imaTateIti += 1

		'控除関係ヘッダー 新規追加
		r = New RectangleF(YohakuLeft * MiliTanX, TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), (Haba) - ((YohakuLeft + YohakuRight) * MiliTanX), unitRowHight)
		TextFormat.Alignment = StringAlignment.Center
		TextFormat.LineAlignment = StringAlignment.Center
		e.Graphics.DrawString("控除関係", printFontNameNormal, System.Drawing.Brushes.Black, r, TextFormat) '新ヘッダ見出し
		e.Graphics.DrawLine(p1, r.Left, r.Bottom, r.Right, r.Bottom)
		imaTateIti += 1


		imaRetuIti = 0
		' Deduction items use the same two-row band layout and zero-skipping as the pay items;
		' they start at index 10+TeateSuu.
		For i = 0 To KoujoSuu - 1
			'0ならスルー
			If CInt(Val(dtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(10 + TeateSuu + i).Name))) = 0 Then
				Continue For
			End If

			r = New RectangleF((YohakuLeft * MiliTanX) + (imaRetuIti * unitColWidth), TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), unitColWidth, unitRowHight)
			TextFormat.Alignment = StringAlignment.Center
			TextFormat.LineAlignment = StringAlignment.Center
			e.Graphics.DrawString(HyoujiItem(10 + TeateSuu + i).HjName, printFontNameNormal, System.Drawing.Brushes.Black, r, TextFormat)

			If imaRetuIti < printColSuu - 1 Then
				e.Graphics.DrawLine(p, r.Right, r.Top, r.Right, r.Bottom)
			End If

			' As with the pay items, the value goes in the second row of the band, directly below
			' its label.
			r = New RectangleF((YohakuLeft * MiliTanX) + (imaRetuIti * unitColWidth), TopPix + (topRowTop * MiliTanY) + ((imaTateIti + 1) * unitRowHight), unitColWidth, unitRowHight)
			TextFormat.Alignment = StringAlignment.Far
			TextFormat.LineAlignment = StringAlignment.Center
			e.Graphics.DrawString(CInt(Val(dtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(10 + TeateSuu + i).Name))).ToString("\\###,##0"), printFontNameNormal, System.Drawing.Brushes.Black, r, TextFormat)

			If imaRetuIti < printColSuu - 1 Then
				e.Graphics.DrawLine(p, r.Right, r.Top, r.Right, r.Bottom)
			End If
			imaRetuIti += 1

			'列が埋まっていれば改行する
			If imaRetuIti = printColSuu Then
				r = New RectangleF(YohakuLeft * MiliTanX, TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), (Haba) - ((YohakuLeft + YohakuRight) * MiliTanX), unitRowHight)
				e.Graphics.DrawLine(p, r.Left, r.Bottom, r.Right, r.Bottom)
				imaTateIti += 1
				r = New RectangleF(YohakuLeft * MiliTanX, TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), (Haba) - ((YohakuLeft + YohakuRight) * MiliTanX), unitRowHight)
				e.Graphics.DrawLine(p, r.Left, r.Bottom, r.Right, r.Bottom)
				imaTateIti += 1
				imaRetuIti = 0
			End If
		Next

		'前の処理がなければ改行
		If imaRetuIti > 0 Then
			r = New RectangleF(YohakuLeft * MiliTanX, TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), (Haba) - ((YohakuLeft + YohakuRight) * MiliTanX), unitRowHight)
			e.Graphics.DrawLine(p, r.Left, r.Bottom, r.Right, r.Bottom)
			imaTateIti += 1
			r = New RectangleF(YohakuLeft * MiliTanX, TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), (Haba) - ((YohakuLeft + YohakuRight) * MiliTanX), unitRowHight)
			e.Graphics.DrawLine(p, r.Left, r.Bottom, r.Right, r.Bottom)
			imaTateIti += 1
			imaRetuIti = 0
		End If

		'社保合計
		imaRetuIti = printColSuu - 4
		' Two total pairs start at column 7−4 = 3 and fill columns 3–6, right-aligned within the
		' row.
		For i = 0 To 1
			r = New RectangleF((YohakuLeft * MiliTanX) + (imaRetuIti * unitColWidth), TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), unitColWidth, unitRowHight)
			TextFormat.Alignment = StringAlignment.Center
			TextFormat.LineAlignment = StringAlignment.Center
			e.Graphics.DrawString(HyoujiItem(10 + TeateSuu + KoujoSuu + i).HjName, printFontNameNormal, System.Drawing.Brushes.Black, r, TextFormat)

			If imaRetuIti < printColSuu - 1 Then
				e.Graphics.DrawLine(p, r.Right, r.Top, r.Right, r.Bottom)
			End If

			imaRetuIti += 1

			r = New RectangleF((YohakuLeft * MiliTanX) + (imaRetuIti * unitColWidth), TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), unitColWidth, unitRowHight)
			TextFormat.Alignment = StringAlignment.Far
			TextFormat.LineAlignment = StringAlignment.Center
			e.Graphics.DrawString(CInt(Val(dtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(10 + TeateSuu + KoujoSuu + i).Name))).ToString("\\###,##0"), printFontNameNormal, System.Drawing.Brushes.Black, r, TextFormat)

			If imaRetuIti < printColSuu - 1 Then
				e.Graphics.DrawLine(p, r.Right, r.Top, r.Right, r.Bottom)
			End If
			imaRetuIti += 1
		Next

		'l行改行
		r = New RectangleF(YohakuLeft * MiliTanX, TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), (Haba) - ((YohakuLeft + YohakuRight) * MiliTanX), unitRowHight)
		e.Graphics.DrawLine(p1, r.Left, r.Bottom, r.Right, r.Bottom)
		imaTateIti += 1

		' Three more pairs fill columns 1–6, taken from indices 12 to 14 past
		' 10+TeateSuu+KoujoSuu.
		imaRetuIti = printColSuu - 6
		For i = 2 To 4
			r = New RectangleF((YohakuLeft * MiliTanX) + (imaRetuIti * unitColWidth), TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), unitColWidth, unitRowHight)
			TextFormat.Alignment = StringAlignment.Center
			TextFormat.LineAlignment = StringAlignment.Center
			e.Graphics.DrawString(HyoujiItem(10 + TeateSuu + KoujoSuu + i).HjName, printFontNameNormal, System.Drawing.Brushes.Black, r, TextFormat)

			If imaRetuIti < printColSuu - 1 Then
				e.Graphics.DrawLine(p, r.Right, r.Top, r.Right, r.Bottom)
			End If

			imaRetuIti += 1

			r = New RectangleF((YohakuLeft * MiliTanX) + (imaRetuIti * unitColWidth), TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), unitColWidth, unitRowHight)
			TextFormat.Alignment = StringAlignment.Far
			TextFormat.LineAlignment = StringAlignment.Center
			e.Graphics.DrawString(CInt(Val(dtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(10 + TeateSuu + KoujoSuu + i).Name))).ToString("\\###,##0"), printFontNameNormal, System.Drawing.Brushes.Black, r, TextFormat)

			If imaRetuIti < printColSuu - 1 Then
				e.Graphics.DrawLine(p, r.Right, r.Top, r.Right, r.Bottom)
			End If
			imaRetuIti += 1
		Next

		'l行改行
		r = New RectangleF(YohakuLeft * MiliTanX, TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), (Haba) - ((YohakuLeft + YohakuRight) * MiliTanX), unitRowHight)
		e.Graphics.DrawLine(p1, r.Left, r.Bottom, r.Right, r.Bottom)
		imaTateIti += 1

		'控除合計
		imaRetuIti = printColSuu - 2
		' The single final pair takes columns 5–6. Its index, 11+TeateSuu+KoujoSuu+4, is the last
		' HyoujiItem entry used.
		For i = 4 To 4
			r = New RectangleF((YohakuLeft * MiliTanX) + (imaRetuIti * unitColWidth), TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), unitColWidth, unitRowHight)
			TextFormat.Alignment = StringAlignment.Center
			TextFormat.LineAlignment = StringAlignment.Center
			e.Graphics.DrawString(HyoujiItem(11 + TeateSuu + KoujoSuu + i).HjName, printFontNameNormal, System.Drawing.Brushes.Black, r, TextFormat)

			If imaRetuIti < printColSuu - 1 Then
				e.Graphics.DrawLine(p, r.Right, r.Top, r.Right, r.Bottom)
			End If

			imaRetuIti += 1

			r = New RectangleF((YohakuLeft * MiliTanX) + (imaRetuIti * unitColWidth), TopPix + (topRowTop * MiliTanY) + (imaTateIti * unitRowHight), unitColWidth, unitRowHight)
			TextFormat.Alignment = StringAlignment.Far
			TextFormat.LineAlignment = StringAlignment.Center
			e.Graphics.DrawString(CInt(Val(dtsPrint.Tables(0).Rows(PrintI).Item(HyoujiItem(11 + TeateSuu + KoujoSuu + i).Name))).ToString("\\###,##0"), printFontNameNormal, System.Drawing.Brushes.Black, r, TextFormat)

			If imaRetuIti < printColSuu - 1 Then
				e.Graphics.DrawLine(p, r.Right, r.Top, r.Right, r.Bottom)
			End If
			imaRetuIti += 1
		Next
		' The last row is counted without a rule under it, so the frame's bottom edge closes it.
		imaTateIti += 1

		' The outer frame spans every row counted in imaTateIti, so its height grows with the
		' number of non-zero pay and deduction bands.
		r = New RectangleF(YohakuLeft * MiliTanX, TopPix + (topRowTop * MiliTanY), (Haba) - ((YohakuLeft + YohakuRight) * MiliTanX), unitRowHight * imaTateIti)

		e.Graphics.DrawRectangle(p1, r.X, r.Y, r.Width, r.Height)

		p.Dispose()
		p1.Dispose()

	End Sub
End Class
