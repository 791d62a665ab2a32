Imports System.Drawing.Printing

''' <summary>
''' Prints a DataGridView one page per DrawDataGridView call. Wide grids are split into column
''' ranges, and each page gets either a title block or copied header and footer panels.
''' </summary>
Public Class clsDataGridViewPanelPrinter

	Dim TheDataGridView As DataGridView

	Dim blnDatePrinted As Boolean
	Dim ThePrintDocument As PrintDocument

	'Param for determining whether to show on center or not
	Dim IsCenterOnPage As Boolean

	'Param for determining whether to show title at the top center of the page
	Dim IsWithTitle As Boolean


	Dim IsWithSubHead As Boolean
	'Param for specifying what text to be shown as title
	Dim TheTitleText As String
	Dim TheSubHead As String
	'Param for specifying title's font
	Dim TheTitleFont As Font
	Dim TheSubHeadFont As Font
	'Param for specifying title's color
	Dim TheTitleColor As Color
	Dim TheSubHeadColor As Color

	'Param for determining whether to show paging
	Dim IsWithPaging As Boolean

	'Variables will be used in the class
	Shared CurrentRow As Integer
	''' <summary>
	''' Shared across every instance of this class. The constructors reset PageNumber and CurrentRow
	''' but not PageNumberDisplay, so a new printer carries on the printed page count of the
	''' previous one unless proPageNumber is set first.
	''' </summary>
	Shared PageNumber As Integer
	Shared PageNumberDisplay As Integer
	Dim PageWidth As Integer
	Dim PageHeight As Integer
	Dim LeftMargin As Integer
	Dim TopMargin As Integer
	Dim RightMargin As Integer
	Dim BottomMargin As Integer
	Dim CurrentY As Single
	Dim RowHeaderHeight As Single
	Dim RowsHeight As List(Of Single)
	Dim ColumnsWidth As List(Of Single)
	Dim TheDataGridViewWidth As Single


	'Attributes in relation with Multi-Page printing
	Dim mColumnPoints As List(Of Integer())
	Dim mColumnPointsWidth As List(Of Single)
	Dim mColumnPoint As Integer

	Dim blnPrintDateTime As Boolean
	'Added to enable multi-line headers
	Dim strAllAllignement As StringAlignment

	'4 Attributes added in order to print Header And Footer Panels
	Dim TheHdrPanel, TheFotrPanel As Panel
	Dim ShowPnlsOnEachPg As Boolean
	Dim intPrintOnEveryPg As Integer
	Dim FotrPanelHt As Integer
	Dim PageStringFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
	'113-To print the header at a fixed Ht
	Dim HdrHt As Single
	Dim blnWrap As Boolean
	Dim blnPrintFooterOnNew As Boolean = False

	Public Property PrintDatetime() As Boolean
		Get
			Return blnPrintDateTime
		End Get
		Set(ByVal Value As Boolean)
			blnPrintDateTime = Value
		End Set
	End Property


	''' <summary>
	''' Printed page numbers come from this shared counter, which DrawHeader increments before
	''' drawing, so setting 4 makes the next page read "Page 5".
	''' </summary>
	Public Property proPageNumber() As Integer
		Get
			Return PageNumberDisplay
		End Get
		Set(ByVal Value As Integer)
			PageNumberDisplay = Value
		End Set
	End Property

	Public Property PrintOnEveryPg() As Integer
		Get
			Return intPrintOnEveryPg
		End Get
		Set(ByVal Value As Integer)
			intPrintOnEveryPg = Value
		End Set
	End Property


	Public Sub New(ByVal aDataGridView As DataGridView, ByVal aPrintDocument As PrintDocument, ByVal CenterOnPage As Boolean, ByVal WithTitle As Boolean, ByVal aTitleText As String, ByVal aTitleColor As Color, ByVal WithPaging As Boolean, ByVal blnWithSubHead As Boolean, ByVal StrSubHead As String, ByVal PrintCurrentDateTime As Boolean, ByVal AllignMent As StringAlignment)

		'Param for specifying whether to show date and time on printed page or not
		strAllAllignement = AllignMent  '113-To print multi-line headers in the header order
		blnPrintDateTime = PrintCurrentDateTime

		'Sets the value of the internal DataGridView for the printing facility
		TheDataGridView = aDataGridView

		'Sets the value of the internal PrintDocument for the printing facility
		ThePrintDocument = aPrintDocument

		'Sets the value of the page position for the printing facility
		IsCenterOnPage = CenterOnPage

		'Sets the value of the page title for the printing facility
		IsWithTitle = WithTitle

		TheTitleText = aTitleText
		TheTitleFont = New Font("Times New Roman", 12, FontStyle.Bold, GraphicsUnit.Point)

		'Sets the color of the page title for the printing facility
		TheTitleColor = aTitleColor

		'Sets the value of the page paging for the printing facility
		IsWithPaging = WithPaging
		IsWithSubHead = blnWithSubHead
		TheSubHead = StrSubHead   '113-Subhead added
		TheSubHeadFont = New Font("Times New Roman", 10, FontStyle.Bold, GraphicsUnit.Point)
		PageNumber = 0
		RowsHeight = New List(Of Single)
		ColumnsWidth = New List(Of Single)
		mColumnPoints = New List(Of Integer())
		mColumnPointsWidth = New List(Of Single)

		'Determine the page size
		If ThePrintDocument.DefaultPageSettings.Landscape = False Then
			PageWidth = ThePrintDocument.DefaultPageSettings.PaperSize.Width
			PageHeight = ThePrintDocument.DefaultPageSettings.PaperSize.Height
		Else
			PageHeight = ThePrintDocument.DefaultPageSettings.PaperSize.Width
			PageWidth = ThePrintDocument.DefaultPageSettings.PaperSize.Height
		End If

		'Determine the page margins
		LeftMargin = ThePrintDocument.DefaultPageSettings.Margins.Left
		TopMargin = ThePrintDocument.DefaultPageSettings.Margins.Top
		RightMargin = ThePrintDocument.DefaultPageSettings.Margins.Right
		BottomMargin = ThePrintDocument.DefaultPageSettings.Margins.Bottom

		'Start to print from the beginning of the DataGridView
		CurrentRow = 0

	End Sub

	'New Subroutine inserted to print multiple Headers
	Public Sub New(ByVal aDataGridView As DataGridView, ByVal HdrPnl As Panel, ByVal FotPnl As Panel, ByVal blnPrintPnlOnEachPg As Boolean, ByVal aPrintDocument As PrintDocument, ByVal CenterOnPage As Boolean, ByVal WithTitle As Boolean, ByVal aTitleText As String, ByVal aTitleColor As Color, ByVal WithPaging As Boolean, ByVal blnWithSubHead As Boolean, ByVal StrSubHead As String, ByVal PrintCurrentDateTime As Boolean, ByVal AllignMent As StringAlignment)
		'Param for specifying whether to show date and time on printed page or not
		strAllAllignement = AllignMent  '113-To print multi-line headers in the header order
		blnPrintDateTime = PrintCurrentDateTime
		'Sets the value of the internal DataGridView for the printing facility
		TheDataGridView = aDataGridView
		'Sets the value of the internal Header and Foooter Panels for the printing facility
		TheHdrPanel = HdrPnl
		TheFotrPanel = FotPnl
		ShowPnlsOnEachPg = blnPrintPnlOnEachPg
		' Starts at 1 so the header panel prints on the first page.
		intPrintOnEveryPg = 1
		'Sets the value of the internal PrintDocument for the printing facility
		ThePrintDocument = aPrintDocument

		'Sets the value of the page position for the printing facility
		IsCenterOnPage = CenterOnPage

		'Sets the value of the page title for the printing facility
		IsWithTitle = WithTitle

		TheTitleText = aTitleText
		TheTitleFont = New Font("Times New Roman", 12, FontStyle.Bold, GraphicsUnit.Point)

		'Sets the color of the page title for the printing facility
		TheTitleColor = aTitleColor

		'Sets the value of the page paging for the printing facility
		IsWithPaging = WithPaging
		IsWithSubHead = blnWithSubHead
		TheSubHead = StrSubHead   '113-Subhead added
		TheSubHeadFont = New Font("Times New Roman", 10, FontStyle.Bold, GraphicsUnit.Point)

		PageNumber = 0
		RowsHeight = New List(Of Single)
		ColumnsWidth = New List(Of Single)
		mColumnPoints = New List(Of Integer())
		mColumnPointsWidth = New List(Of Single)

		'Determine the page size
		If ThePrintDocument.DefaultPageSettings.Landscape = False Then
			PageWidth = ThePrintDocument.DefaultPageSettings.PaperSize.Width
			PageHeight = ThePrintDocument.DefaultPageSettings.PaperSize.Height
		Else
			PageHeight = ThePrintDocument.DefaultPageSettings.PaperSize.Width
			PageWidth = ThePrintDocument.DefaultPageSettings.PaperSize.Height
		End If

		'Determine the page margins
		LeftMargin = ThePrintDocument.DefaultPageSettings.Margins.Left
		TopMargin = ThePrintDocument.DefaultPageSettings.Margins.Top
		RightMargin = ThePrintDocument.DefaultPageSettings.Margins.Right
		BottomMargin = ThePrintDocument.DefaultPageSettings.Margins.Bottom

		'Start to print from the beginning of the DataGridView
		CurrentRow = 0

	End Sub

	Private Sub Calculate(ByVal g As Graphics)
		' The layout is built only while PageNumber is 0. PageNumber is advanced in DrawHeader
		' on every page.
		If PageNumber = 0 Then
			Dim TempSize As SizeF = New SizeF
			'Set up the graph formatting facilities
			Dim TempFont As Font
			Dim TempColumnWidth As Single
			TheDataGridViewWidth = 0
			For i As Integer = 0 To TheDataGridView.Columns.Count - 1
				TempFont = TheDataGridView.ColumnHeadersDefaultCellStyle.Font
				If (TempFont Is Nothing) Then
					TempFont = TheDataGridView.DefaultCellStyle.Font
				End If

				TempSize = g.MeasureString(TheDataGridView.Columns(i).HeaderText, TempFont)
				TempColumnWidth = TheDataGridView.Columns(i).Width
				RowHeaderHeight = TempSize.Height
				' RowsHeight gets one entry per row for every column, so it ends with
				' Columns.Count times Rows.Count entries. DrawRows indexes it by row, which reads
				' the first column pass: each row's height in grid order.
				For j As Integer = 0 To TheDataGridView.Rows.Count - 1
					TempFont = TheDataGridView.Rows(j).DefaultCellStyle.Font
					If (TempFont Is Nothing) Then
						TempFont = TheDataGridView.DefaultCellStyle.Font
					End If
					TempSize = g.MeasureString("Anything", TempFont)
					RowHeaderHeight = TheDataGridView.Rows(j).Height
					RowsHeight.Add(RowHeaderHeight)
					TempSize = g.MeasureString(TheDataGridView.Rows(j).Cells(i).EditedFormattedValue.ToString(), TempFont)
				Next
				If TheDataGridView.Columns(i).Visible = True Then
					TheDataGridViewWidth += TempColumnWidth
				End If
				' ColumnsWidth has one entry per column, hidden ones included, so it is indexed by
				' Column.Index. Only visible widths add to TheDataGridViewWidth.
				ColumnsWidth.Add(TempColumnWidth)
			Next
			'Divide the page into multi-pages

			Dim mFromColIndex As Integer = 0
			Dim dtOrder As DataTable = prcFillColOrder()
			For n As Integer = 0 To TheDataGridView.Columns.Count - 1
				If TheDataGridView.Columns(CStr(dtOrder.Rows(n).Item("ColName"))).Visible = True Then
					mFromColIndex = n
					Exit For
				End If
			Next
			Dim mToColIndex As Integer = TheDataGridView.Columns.Count
			For Index As Integer = TheDataGridView.Columns.Count - 1 To 0 Step -1
				If TheDataGridView.Columns(CStr(dtOrder.Rows(Index).Item("ColName"))).Visible = True Then
					mToColIndex = Index + 1
					Exit For
				End If
			Next
			Dim mRowWidth As Single = TheDataGridViewWidth
			Dim mPageWidth As Single = PageWidth - LeftMargin - RightMargin
			If TheDataGridViewWidth > mPageWidth Then
				mRowWidth = 0
				' Greedy split into column ranges that each fit the printable width. Each range is
				' {from, to} with to exclusive, and mColumnPointsWidth holds its summed visible
				' width. Example: printable width 650 and visible widths 300, 300, 300 give {0,2}
				' at 600 and then {2,3} at 300.
				For i As Integer = 0 To TheDataGridView.Columns.Count - 1
					Dim tmpColAtPos As DataGridViewColumn = TheDataGridView.Columns(CStr(dtOrder.Rows(i).Item("ColName")))
					If tmpColAtPos.Visible = True Then
						mRowWidth += ColumnsWidth(tmpColAtPos.Index)
						If mRowWidth > mPageWidth Then
							mRowWidth -= ColumnsWidth(tmpColAtPos.Index)
							mColumnPoints.Add(New Integer() {mFromColIndex, mToColIndex})
							mColumnPointsWidth.Add(mRowWidth)
							mFromColIndex = i
							mRowWidth = ColumnsWidth(tmpColAtPos.Index)
						End If
					End If
					' mToColIndex trails the loop, so when a column overflows, the range being
					' closed ends just before that column.
					mToColIndex = i + 1
				Next
			End If
			mColumnPoints.Add(New Integer() {mFromColIndex, mToColIndex})
			mColumnPointsWidth.Add(mRowWidth)
			mColumnPoint = 0
		End If

	End Sub

	Public Function prcFillColOrder() As DataTable
		Dim dt As New DataTable

		Dim tmpCols As DataColumnCollection = dt.Columns
		' The later lookups use "Ind" and "DispInd". DataTable column names resolve
		' case-insensitively when there is no exact match, so those lookups reach these columns.
		' Keep the names differing only in case.
		tmpCols.Add(New DataColumn("ind", GetType(Long)))
		tmpCols.Add(New DataColumn("Dispind", GetType(Long)))
		tmpCols.Add(New DataColumn("ColName", GetType(String)))
		tmpCols = Nothing
		Dim dr As DataRow
		For intCtr As Integer = 0 To TheDataGridView.Columns.Count - 1
			dr = dt.NewRow
			With dr
				.Item("Ind") = intCtr
				.Item("DispInd") = TheDataGridView.Columns.Item(intCtr).DisplayIndex
				.Item("ColName") = TheDataGridView.Columns.Item(intCtr).Name
			End With
			dt.Rows.Add(dr)
		Next
		' Sorting by DisplayIndex makes each row position in the returned table follow the
		' on-screen column order. DrawHeader and DrawRows read ColName by that position.
		dt.DefaultView.Sort = "DispInd"
		Return dt.DefaultView.ToTable()
	End Function

	Private Sub DrawHeader(ByVal g As Graphics, ByVal dt As DataTable)

		Dim ct As IEnumerator
		Dim HdrBtnTopPostn As Single

		' 113-Added to print each column name as in the Sequence Order (so that even staggered & Multi line headers can be printed in the 
		' correct order)
		Dim ColName As String
		CurrentY = TopMargin


		Dim tmpRowHeaderColor As Color
		Dim tmpRowHeaderBrush As SolidBrush
		Dim tmpRowHeaderBackColor As Color
		Dim tmpRowHeaderBackBrush As SolidBrush
		Dim tmpRowsHeaderPen As Pen
		Dim tmpRowHeaderFont As Font
		Dim tmpStringFormat As StringFormat
		Dim tmpRowHeaderRect As RectangleF

		If Not IsNothing(TheHdrPanel) Then
			If TheHdrPanel.Controls.Count = 0 Then      'An empty header panel has no controls to print
			ElseIf intPrintOnEveryPg >= 1 Then       '113-Controls of the pnl are printed only on the specified pages
				g.FillRectangle(New SolidBrush(TheHdrPanel.BackColor), LeftMargin, TopMargin, TheHdrPanel.Width, TheHdrPanel.Height)
				Try
					ct = TheHdrPanel.Controls.GetEnumerator
					While ct.MoveNext
						Dim cTemp As Control = ct.Current
						Dim strTempControlName As String = cTemp.GetType().ToString()
						strTempControlName = strTempControlName.Substring(strTempControlName.LastIndexOf(".") + 1)
						' Matching on the last segment of the type name means only controls whose
						' own class is named Button, TextBox, Label or PictureBox are drawn.
						' Derived control types fall through and are skipped.
						Select Case strTempControlName
							Case "Button"
								Dim mbtn As Button = cTemp
								ControlPaint.DrawButton(g, CType(cTemp, Button).Left + LeftMargin, CType(cTemp, Button).Top + TopMargin, CType(cTemp, Button).Width, CType(cTemp, Button).Height, ButtonState.Normal)
								g.DrawString(mbtn.Text, mbtn.Font, New SolidBrush(mbtn.ForeColor), CType(mbtn.Left + mbtn.Width / 2 - g.MeasureString(mbtn.Text, mbtn.Font).Width / 2 + LeftMargin, Single), CType(mbtn.Top + mbtn.Height / 2 - g.MeasureString("a", mbtn.Font).Height / 2 + TopMargin, Single), New StringFormat)

								''New lines added
								HdrBtnTopPostn = CType(mbtn.Top + mbtn.Height / 2 - g.MeasureString("a", mbtn.Font).Height / 2 + TopMargin, Single)

							Case "TextBox"
								Dim mTextBox As TextBox = cTemp
								g.FillRectangle(New SolidBrush(mTextBox.BackColor), mTextBox.Left + 1 + LeftMargin, mTextBox.Top + 1 + TopMargin, mTextBox.Width + 2, mTextBox.Height - 2)
								g.DrawString(mTextBox.Text, mTextBox.Font, New SolidBrush(mTextBox.ForeColor), CType(mTextBox.Left + 2 + LeftMargin, Single), CType(mTextBox.Top + mTextBox.Height / 2 - g.MeasureString("a", mTextBox.Font).Height / 2 + TopMargin, Single), New StringFormat)

								''New lines added
								HdrBtnTopPostn = CType(mTextBox.Top + mTextBox.Height / 2 - g.MeasureString("a", mTextBox.Font).Height / 2 + TopMargin, Single)

							Case "Label"
								Dim mLabel As Label = cTemp
								Dim mTempRect As New RectangleF(CType(mLabel.Left + LeftMargin, Single), CType(mLabel.Top + TopMargin, Single), CType(mLabel.Width, Single), CType(mLabel.Height, Single))
								Dim mStringFormat As New StringFormat
								mStringFormat.Trimming = StringTrimming.Word
								mStringFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit Or StringFormatFlags.NoClip
								mStringFormat.Alignment = StringAlignment.Far

								g.FillRectangle(New SolidBrush(mLabel.BackColor), mLabel.Left + 1 + LeftMargin, mLabel.Top + 1 + TopMargin, mLabel.Width + 2, mLabel.Height - 2)
								g.DrawString(mLabel.Text, mLabel.Font, New SolidBrush(mLabel.ForeColor), CType(mLabel.Left + 2 + LeftMargin, Single), CType(mLabel.Top + mLabel.Height / 2 - g.MeasureString("a", mLabel.Font).Height / 2 + TopMargin, Single), New StringFormat)

								''New lines added
								HdrBtnTopPostn = CType(mLabel.Top + mLabel.Height / 2 - g.MeasureString("a", mLabel.Font).Height / 2 + TopMargin, Single)

							Case "PictureBox"
								Dim mPictureBox As PictureBox = cTemp
								g.DrawImage(mPictureBox.Image, mPictureBox.Left + LeftMargin, mPictureBox.Top + TopMargin, mPictureBox.Width, mPictureBox.Height)
						End Select

						' The grid starts below the lowest text top seen so far. PictureBoxes do
						' not set HdrBtnTopPostn, so they never push the grid down.
						If CurrentY < HdrBtnTopPostn Then CurrentY = HdrBtnTopPostn
					End While
				Finally
					Using TryCast(ct, IDisposable)
					End Using

				End Try
			End If
			' An empty panel still leaves HdrHt at TopMargin and adds the 20-unit gap below.
			HdrHt = CurrentY
			'113-Each New Ht is calculated at the end of each subsequent header. Taking the max value of CurrentY
			CurrentY += 20   'To leave a 20 space at the end of the header panel

		Else  'The normal header should be printed
			If IsWithTitle Then
				Dim tmpTitleFormat As New StringFormat
				tmpTitleFormat.Trimming = StringTrimming.Word
				If IsCenterOnPage Then
					tmpTitleFormat.Alignment = StringAlignment.Center
				Else
					tmpTitleFormat.Alignment = StringAlignment.Near
				End If
				Dim tmpTitleRec As New RectangleF(LeftMargin, CurrentY, (PageWidth - RightMargin - LeftMargin), g.MeasureString(TheTitleText, TheTitleFont).Height)
				'DrawString(string, font, brush, rectangle, format)
				g.DrawString(TheTitleText, TheTitleFont, New SolidBrush(TheTitleColor), tmpTitleRec, tmpTitleFormat)
				CurrentY += g.MeasureString(TheTitleText, TheTitleFont).Height
			End If
			If IsWithSubHead Then
				Dim tmpSubHeadFormat As New StringFormat
				tmpSubHeadFormat.Trimming = StringTrimming.Word
				If IsCenterOnPage Then
					tmpSubHeadFormat.Alignment = StringAlignment.Center
				Else
					tmpSubHeadFormat.Alignment = StringAlignment.Near
				End If
				Dim tmpSubHeadRect As New RectangleF(LeftMargin, CurrentY, (PageWidth - RightMargin - LeftMargin), g.MeasureString(TheTitleText, TheTitleFont).Height)
				'DrawString(string, font, brush, rectangle, format)
				g.DrawString(TheSubHead, TheSubHeadFont, New SolidBrush(TheTitleColor), tmpSubHeadRect, tmpSubHeadFormat)
				CurrentY += g.MeasureString(TheSubHead, TheSubHeadFont).Height
			End If
		End If


		'Draw the page number
		PageNumber += 1
		If IsWithPaging Then
			PageNumberDisplay += 1
			Dim tmpPageString As String
			tmpPageString = "Page " & PageNumberDisplay.ToString()
			Dim tmpStrFormat As New StringFormat()
			tmpStrFormat.Trimming = StringTrimming.Word
			tmpStrFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit Or StringFormatFlags.NoClip
			tmpStrFormat.Alignment = StringAlignment.Far
			Dim TempPageStringRect As _
					   New RectangleF(LeftMargin, _
									  CurrentY, _
									  g.MeasureString(tmpPageString, _
													  PageStringFont).Width, _
									  g.MeasureString(tmpPageString, _
													  PageStringFont).Height)
			g.DrawString(tmpPageString, _
						 PageStringFont, _
						 New SolidBrush(Color.Black), _
						 TempPageStringRect, tmpStrFormat)
			CurrentY += g.MeasureString(tmpPageString, _
										   PageStringFont).Height

		End If

		'Get the RowHeaderHeight
		RowHeaderHeight = TheDataGridView.ColumnHeadersHeight
		'Draw the header of each column

		Dim JustPositive As Single = LeftMargin
		If IsCenterOnPage Then
			' Centers the current column range. Example: page width 850 with margins of 100 each
			' and a range width of 600 gives an offset of 25, so the grid starts at x 125.
			JustPositive += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
		End If

		tmpRowHeaderColor = TheDataGridView.ColumnHeadersDefaultCellStyle.ForeColor
		If tmpRowHeaderColor.IsEmpty Then
			tmpRowHeaderColor = TheDataGridView.DefaultCellStyle.ForeColor
		End If
		tmpRowHeaderBrush = New SolidBrush(tmpRowHeaderColor)

		tmpRowHeaderBackColor = TheDataGridView.ColumnHeadersDefaultCellStyle.BackColor
		If tmpRowHeaderBackColor.IsEmpty Then
			tmpRowHeaderBackColor = TheDataGridView.DefaultCellStyle.BackColor
		End If
		tmpRowHeaderBackBrush = New SolidBrush(tmpRowHeaderBackColor)

		tmpRowsHeaderPen = New Pen(TheDataGridView.GridColor, 1)

		'Set up the font for the RowHeaderCells
		tmpRowHeaderFont = TheDataGridView.ColumnHeadersDefaultCellStyle.Font
		If (tmpRowHeaderFont Is Nothing) Then
			tmpRowHeaderFont = TheDataGridView.DefaultCellStyle.Font
		End If

		'Draw the cell background of the header
		tmpRowHeaderRect = New RectangleF(JustPositive, CurrentY, mColumnPointsWidth(mColumnPoint), RowHeaderHeight)

		g.FillRectangle(tmpRowHeaderBackBrush, tmpRowHeaderRect)

		'Draw the string of the header cell
		tmpStringFormat = New StringFormat()
		tmpStringFormat.Trimming = StringTrimming.Word

		' blnWrap is rebuilt on each page from the columns of the current range. DrawRows reads
		' it, so DrawHeader has to run first on every page.
		blnWrap = False

		ColName = ""
		For kj As Integer = mColumnPoints(mColumnPoint).GetValue(0) To mColumnPoints(mColumnPoint).GetValue(1) - 1
			ColName = dt.Rows(kj).Item("ColName")
			If TheDataGridView.Columns(ColName).Visible = False Then Continue For

			'Get the Column width
			Dim tmpColWidthRH As Single
			tmpColWidthRH = ColumnsWidth(TheDataGridView.Columns(ColName).Index())

			tmpStringFormat.LineAlignment = StringAlignment.Center
			tmpStringFormat.Alignment = StringAlignment.Center


			'Draw the string in header cell
			tmpRowHeaderRect = New RectangleF(JustPositive, CurrentY, tmpColWidthRH, RowHeaderHeight)
			g.DrawString(TheDataGridView.Columns(ColName).HeaderText, tmpRowHeaderFont, tmpRowHeaderBrush, tmpRowHeaderRect, tmpStringFormat)
			If TheDataGridView.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None Then
			Else
				g.DrawRectangle(tmpRowsHeaderPen, JustPositive, CurrentY, tmpColWidthRH, RowHeaderHeight)
			End If


			' One wrapping column is enough to let text wrap in every cell of the page.
			If blnWrap = False Then
				If TheDataGridView.Columns(ColName).DefaultCellStyle.WrapMode = DataGridViewTriState.[True] Then
					blnWrap = True
				End If
			End If
			JustPositive += tmpColWidthRH

		Next

		tmpRowHeaderBrush.Dispose()
		tmpRowHeaderBackBrush.Dispose()
		tmpRowsHeaderPen.Dispose()
		CurrentY += RowHeaderHeight
	End Sub

	Private Function DrawRows(ByVal g As Graphics, ByVal dt As DataTable) As Boolean
		'Set up the pen for the row
		Dim tmpRowsPen As Pen
		Dim tmpRowFont As Font
		Dim tmpRowColor As Color
		Dim tmpRowBrush As SolidBrush
		Dim tmpRowAlternatingBrush As SolidBrush
		Dim tmpRowBackColor As Color
		Dim tmpRowBackBrush As SolidBrush

		' Set when the footer did not fit under the last rows. This extra page, already headed by
		' DrawHeader, carries only the footer and ends the job by returning False.
		If blnPrintFooterOnNew Then
			blnPrintFooterOnNew = False
			prcPrintFooter(g)
			Return False
		End If
		tmpRowsPen = New Pen(TheDataGridView.GridColor, 1)
		Dim tmpShowString As New StringFormat()
		Dim tmpDateStringFormat As New StringFormat()
		tmpShowString.Trimming = StringTrimming.Word
		If blnWrap = False Then
			tmpShowString.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit
		End If
		Dim tmpJustPositive As Single
		Dim tmpColWidthR As Single
		Dim tmpRect As System.Drawing.RectangleF
		Dim colName As String

		While CurrentRow < TheDataGridView.Rows.Count
			If TheDataGridView.Rows(CurrentRow).Visible Then
				'Set up the font for the rows
				tmpRowFont = TheDataGridView.Rows(CurrentRow).DefaultCellStyle.Font
				If (tmpRowFont Is Nothing) Then
					tmpRowFont = TheDataGridView.DefaultCellStyle.Font
				End If

				'Set up the color of the row
				tmpRowColor = TheDataGridView.Rows(CurrentRow).DefaultCellStyle.ForeColor
				If tmpRowColor.IsEmpty Then
					tmpRowColor = TheDataGridView.DefaultCellStyle.ForeColor
				End If
				tmpRowBrush = New SolidBrush(tmpRowColor)

				'Set up the backcolor of the row
				tmpRowBackColor = TheDataGridView.Rows(CurrentRow).DefaultCellStyle.BackColor
				If tmpRowBackColor.IsEmpty Then
					tmpRowBackBrush = New SolidBrush(TheDataGridView.DefaultCellStyle.BackColor)
					tmpRowAlternatingBrush = New SolidBrush(TheDataGridView.AlternatingRowsDefaultCellStyle.BackColor)
				Else
					tmpRowBackBrush = New SolidBrush(tmpRowBackColor)
					tmpRowAlternatingBrush = New SolidBrush(tmpRowBackColor)
				End If

				'Draw the row at the current X (left-top of the page)
				tmpJustPositive = LeftMargin

				If IsCenterOnPage Then
					tmpJustPositive += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
				End If

				'Draw the background of the row
				tmpRect = New RectangleF(tmpJustPositive, CurrentY, mColumnPointsWidth(mColumnPoint), RowsHeight(CurrentRow))
				' Stripes follow the grid row index, hidden rows included, so two visible rows can
				' share a color. A row with its own BackColor uses it for both brushes.
				If CurrentRow Mod 2 = 0 Then
					g.FillRectangle(tmpRowBackBrush, tmpRect)
				Else
					g.FillRectangle(tmpRowAlternatingBrush, tmpRect)
				End If

				'Draw the cell one-by-one of the row
				For jIndex As Integer = mColumnPoints(mColumnPoint).GetValue(0) To mColumnPoints(mColumnPoint).GetValue(1) - 1
					colName = dt.Rows(jIndex).Item("ColName")
					If TheDataGridView.Columns(colName).Visible = False Then Continue For
					tmpShowString.LineAlignment = StringAlignment.Center
					' Maps DataGridViewContentAlignment by name: MiddleRight gives Far, TopCenter
					' gives Center, and any Left value or NotSet gives Near. Only the column's
					' DefaultCellStyle is consulted.
					If TheDataGridView.Columns(colName).DefaultCellStyle.Alignment.ToString().Contains("Right") Then
						tmpShowString.Alignment = StringAlignment.Far
					ElseIf TheDataGridView.Columns(colName).DefaultCellStyle.Alignment.ToString().Contains("Center") Then
						tmpShowString.Alignment = StringAlignment.Center
					Else
						tmpShowString.Alignment = StringAlignment.Near
					End If
					'Get the Column width
					tmpColWidthR = ColumnsWidth(TheDataGridView.Columns(colName).Index())
					'Draw the cell of the row
					tmpRect = New RectangleF(tmpJustPositive, CurrentY, tmpColWidthR, RowsHeight(CurrentRow))
					'DrawString(String, Font, Brush, RectangleF, StringFormat)
					g.DrawString(TheDataGridView.Rows(CurrentRow).Cells(colName).EditedFormattedValue.ToString(), tmpRowFont, tmpRowBrush, tmpRect, tmpShowString)
					If TheDataGridView.CellBorderStyle = DataGridViewCellBorderStyle.None Then
					Else
						g.DrawRectangle(tmpRowsPen, tmpJustPositive, CurrentY, tmpColWidthR, RowsHeight(CurrentRow))
					End If
					tmpJustPositive += tmpColWidthR
				Next
				tmpRowBrush.Dispose()
				tmpRowBackBrush.Dispose()
				tmpRowAlternatingBrush.Dispose()
				CurrentY += RowsHeight(CurrentRow)
				' The check comes after the row is drawn, so the last row of a page may run past
				' the limit by up to its own height. Example: page height 1100 with top and bottom
				' margins of 100 gives a limit of 870 on CurrentY. CurrentRow is advanced first so
				' the next page starts at the following row.
				If CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 30 Then
					CurrentRow += 1
					' On this path the page ends with the footer only. No date stamp is drawn and
					' intPrintOnEveryPg is left unchanged.
					If ShowPnlsOnEachPg = True And FotrPanelHt <> 0 Then
						'113- Added on Aug 11,2010
						prcPrintFooter(g)
						tmpRowsPen.Dispose()
						Return True
					End If
					If blnPrintDateTime Then
						Dim prStampFont = New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
						tmpDateStringFormat.Alignment = strAllAllignement
						' For Far, tmpJustPositive still holds the right edge of the last printed
						' column, which is where the stamp text ends. For Center the x is half the
						' printable width, measured without LeftMargin.
						If strAllAllignement = StringAlignment.Center Then
							tmpJustPositive = (PageWidth - RightMargin - LeftMargin) / 2
						ElseIf strAllAllignement = StringAlignment.Near Then
							tmpJustPositive = LeftMargin
						End If
						blnDatePrinted = True
						g.DrawString(Date.Now.ToString(), prStampFont, Brushes.Black, tmpJustPositive, PageHeight - TopMargin - BottomMargin, tmpDateStringFormat)
						prStampFont.Dispose()
					End If

					If CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 30 Then
						If ShowPnlsOnEachPg Then
							' Counts pages for the header panel; 0 hides the header panel on later
							' pages.
							intPrintOnEveryPg += 1
						Else
							intPrintOnEveryPg = 0
						End If

						tmpRowsPen.Dispose()
						Return True
					End If
				End If
			End If
			CurrentRow += 1
		End While
		tmpRowsPen.Dispose()
		' Stamps the page where a range's rows run out, unless a stamp was already drawn on this
		' page.
		If blnPrintDateTime And blnDatePrinted = False Then
			Dim prStampFont = New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
			tmpDateStringFormat.Alignment = strAllAllignement
			If strAllAllignement = StringAlignment.Center Then
				tmpJustPositive = (PageWidth - RightMargin - LeftMargin) / 2
			ElseIf strAllAllignement = StringAlignment.Near Then
				tmpJustPositive = LeftMargin
			End If
			g.DrawString(Date.Now.ToString(), prStampFont, Brushes.Black, tmpJustPositive, PageHeight - TopMargin - BottomMargin, tmpDateStringFormat)
			prStampFont.Dispose()
		End If
		blnDatePrinted = False
		' Each column range prints all rows from the first. Pages therefore run through every row
		' for the first range, then every row for the next.
		CurrentRow = 0
		mColumnPoint += 1


		'113- Added on Aug 11,2010
		If mColumnPoint = mColumnPoints.Count And FotrPanelHt <> 0 And ShowPnlsOnEachPg = False Then
			If CInt(CurrentY) < (PageHeight - TopMargin - FotrPanelHt - 20) Then
				prcPrintFooter(g)
			Else
				blnPrintFooterOnNew = True
				mColumnPoint = 0
				Return True
			End If
		ElseIf mColumnPoint = mColumnPoints.Count And ShowPnlsOnEachPg Then
			'' If PnlsOnEachpage is true then all the different Header and Footer Panels will be printed on each page.
			If FotrPanelHt <> 0 Then prcPrintFooter(g)
		End If
		' False ends the job after the last range, and mColumnPoint is reset to 0 for the next
		' run.
		If mColumnPoint = mColumnPoints.Count Then
			mColumnPoint = 0
			Return False
		Else
			Return True
		End If

	End Function
	'113-Added on Aug 11,2010
	Private Sub prcPrintFooter(ByVal g As Graphics)
		Dim ft As IEnumerator
		Try
			ft = TheFotrPanel.Controls.GetEnumerator
			While ft.MoveNext
				Dim cTemp As Control = ft.Current
				Dim strTempControlName As String = cTemp.GetType().ToString()
				strTempControlName = strTempControlName.Substring(strTempControlName.LastIndexOf(".") + 1)
				' Top of the footer area. Example: page height 1100, top margin 100 and
				' FotrPanelHt 60 put it at 910. Control offsets are added to this. Buttons,
				' TextBoxes and Labels use their Left alone, so they are placed from the page's
				' left edge, while PictureBoxes also add both margins.
				CurrentY = PageHeight - TopMargin - FotrPanelHt - 30
				Select Case strTempControlName
					Case "Button"
						Dim mbtn As Button = cTemp
						'507- To print a button on a Footer you cannot use the DrawButton function alone. 
						'Use DrawButton and drawString
						ControlPaint.DrawButton(g, CType(cTemp, Button).Left, CType(CurrentY + cTemp.Top, Integer), CType(cTemp, Button).Width, CType(cTemp, Button).Height, ButtonState.Normal)
						g.DrawString(mbtn.Text, mbtn.Font, New SolidBrush(mbtn.ForeColor), CType(mbtn.Left + mbtn.Width / 2 - g.MeasureString(mbtn.Text, mbtn.Font).Width / 2, Single), CType(CurrentY + mbtn.Top + mbtn.Height / 2 - g.MeasureString("a", mbtn.Font).Height / 2, Single), New StringFormat)
					Case "TextBox"
						Dim mTextBox As TextBox = cTemp
						'507- To print a textBox on a Footer you cannot use the DrawButton function alone. Use DrawButton, FillRect and drawString
						ControlPaint.DrawButton(g, CType(mTextBox.Left, Integer), CType(CurrentY + mTextBox.Top, Integer), mTextBox.Width, mTextBox.Height, ButtonState.Pushed)
						g.FillRectangle(New SolidBrush(mTextBox.BackColor), CType(mTextBox.Left + 1, Single), CType(CurrentY + mTextBox.Top + 1, Single), CType(mTextBox.Width + 2, Single), CType(mTextBox.Height - 2, Single))
						g.DrawString(mTextBox.Text, mTextBox.Font, New SolidBrush(mTextBox.ForeColor), CType(mTextBox.Left + 2, Single), CType(CurrentY + mTextBox.Top + mTextBox.Height / 2 - g.MeasureString("a", mTextBox.Font).Height / 2, Single), New StringFormat)
					Case "Label"
						Dim mLabel As Label = cTemp
						Dim tmpRectangle As New RectangleF(CType(mLabel.Left, Single), CurrentY + mLabel.Top, CType(mLabel.Width, Single), CType(mLabel.Height, Single))
						Dim mStringFormat = New StringFormat

						mStringFormat.Trimming = StringTrimming.Word
						mStringFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit Or StringFormatFlags.NoClip
						mStringFormat.Alignment = StringAlignment.Far
						' The label text is drawn disabled here and then painted over by the fill
						' and DrawString below.
						ControlPaint.DrawStringDisabled(g, mLabel.Text, mLabel.Font, mLabel.ForeColor, tmpRectangle, mStringFormat)

						g.FillRectangle(New SolidBrush(mLabel.BackColor), CType(mLabel.Left + 1, Single), CType(CurrentY + mLabel.Top + 1, Single), CType(mLabel.Width + 2, Single), CType(mLabel.Height - 2, Single))
						g.DrawString(mLabel.Text, mLabel.Font, New SolidBrush(mLabel.ForeColor), CType(mLabel.Left + 2, Single), CType(CurrentY + mLabel.Top + mLabel.Height / 2 - g.MeasureString("a", mLabel.Font).Height / 2, Single), New StringFormat)

					Case "PictureBox"
						Dim mPictureBox As PictureBox = cTemp
						g.DrawImage(mPictureBox.Image, mPictureBox.Left + LeftMargin, CurrentY + mPictureBox.Top + TopMargin, mPictureBox.Width, mPictureBox.Height)
				End Select
			End While
		Finally
			' Disposes the enumerator only if it implements IDisposable. Using accepts Nothing, so
			' a failure before GetEnumerator returns raises no second exception here.
			Using TryCast(ft, IDisposable)
			End Using
		End Try
	End Sub

	''' <summary>
	''' Draws one page. Returns True while more pages remain and False after the last one. Any
	''' exception is shown in a message box and also returns False, ending the output.
	''' </summary>
	Public Function DrawDataGridView(ByVal g As Graphics) As Boolean
		Try

			'!!!113-If Footer Panel has been specified then Footer Ht has to be calculated first
			If Not IsNothing(TheFotrPanel) Then
				' The +10 keeps FotrPanelHt nonzero whenever a footer panel exists, even an empty
				' one, and the FotrPanelHt <> 0 checks in DrawRows rely on that. It is recomputed
				' on each page before DrawRows decides page breaks.
				FotrPanelHt = CInt(fnGetPanelFooterHt(g)) + 10
			End If
			' Rebuilt every page because the header and row loops read column names by display
			' position.
			Dim dt As DataTable = prcFillColOrder()
			'Set the default printing to NOT printing the datetime in the page
			blnDatePrinted = False
			' Calculate must come before DrawHeader, which reads mColumnPointsWidth for the
			' current range.
			Calculate(g)
			'113- DrawHeader purposely brought it above renderRow so that header is processed before
			DrawHeader(g, dt)
			Dim blnCont As Boolean = DrawRows(g, dt)
			Return blnCont
		Catch ex As Exception
			MessageBox.Show("Operation failed: " & ex.Message.ToString(), Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Return False
		End Try
	End Function
	''' <summary>
	''' Returns the largest text top among the panel's Buttons, TextBoxes and Labels; PictureBoxes
	''' are ignored and an empty panel gives 0. Example: a Label at Top 20 and Height 24 with text
	''' 14 high gives 20 + 12 - 7 = 25.
	''' </summary>
	Private Function fnGetPanelFooterHt(ByVal g As Graphics) As Single
		Dim mFooterHt As Single = 0
		Dim ft As IEnumerator
		Try
			Dim mCurrFooterHt As Single
			ft = TheFotrPanel.Controls.GetEnumerator
			While ft.MoveNext
				Dim cTemp As Control = ft.Current
				Dim strTempControlName As String = cTemp.GetType().ToString()
				strTempControlName = strTempControlName.Substring(strTempControlName.LastIndexOf(".") + 1)
				Select Case strTempControlName
					Case "Button"
						Dim mbtn As Button = cTemp
						mCurrFooterHt = mbtn.Top + (mbtn.Height / 2) - g.MeasureString("a", mbtn.Font).Height / 2
					Case "TextBox"
						Dim mTextBox As TextBox = cTemp
						mCurrFooterHt = mTextBox.Top + (mTextBox.Height / 2) - g.MeasureString("a", mTextBox.Font).Height / 2
					Case "Label"
						Dim mLabel As Label = cTemp
						mCurrFooterHt = mLabel.Top + (mLabel.Height / 2) - g.MeasureString("a", mLabel.Font).Height / 2
				End Select
				If mFooterHt < mCurrFooterHt Then mFooterHt = mCurrFooterHt
			End While
		Finally
			Using TryCast(ft, IDisposable)
			End Using
		End Try
		Return mFooterHt
	End Function
End Class
