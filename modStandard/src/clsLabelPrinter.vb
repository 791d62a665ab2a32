' Prints a grid of label templates, one template per row of the item table, spread over as many
' pages as the rows need. The constructor reads margins and spacing from the first row of the
' settings table, scales them by the screen's horizontal DPI, and passes the tables to the
' frmLabelPrint instance. Each DrawDataGridView call handles one page. It first skips pages
' outside the chosen range by moving the row cursor ind forward. For each row that fits, it fills
' the form's template panel and paints that panel's controls at the current grid cell through
' DrawHeader. Its return value says whether another page follows; on False, ind and the shared
' page counters go back to zero so the next run starts from the first row.
Imports System.Drawing.Printing
Imports System.Windows.Forms
Public Class clsLabelPrinter
#Region "Setting Global Variables"
    Private blnDatePrinted As Boolean
    Private ThePrintDocument As Printing.PrintDocument
    Private IsCenterOnPage As Boolean
    Private IsWithTitle As Boolean
    Private IsWithSubHead As Boolean
    Private TheTitleText As String
    Private TheSubHead As String
    Private TheTitleFont As Font
    Private TheSubHeadFont As Font
    Private TheTitleColor As Color
    Private TheSubHeadColor As Color
    Private IsWithPaging As Boolean
    ''' <summary>
    ''' Shared, so every instance reads and advances the same counter. It is the zero-based index of
    ''' the page being laid out, counting pages skipped by the range check, and the constructor
    ''' resets it to zero.
    ''' </summary>
    Private Shared PageNumber As Integer
    ''' <summary>
    ''' Also shared. It advances once per DrawDataGridView call but not for skipped pages, so it
    ''' trails PageNumber when printing starts past the first page.
    ''' </summary>
    Private Shared PageNumberDisplay As Integer
    ''' <summary>
    ''' Index of the next row of dtDistBillNoCatNo to print. It carries over between
    ''' DrawDataGridView calls and is set back to zero when a run ends.
    ''' </summary>
    Public ind As Integer
    ''' <summary>
    ''' PaperSize dimensions, which the framework gives in hundredths of an inch, swapped in the
    ''' constructor for landscape.
    ''' </summary>
    Private PageWidth, PageHeight As Integer
    ''' <summary>
    ''' Settings values multiplied by DpiX through Convet and rounded by CInt.
    ''' </summary>
    Private LeftMargin, TopMargin, RightMargin, BottomMargin As Integer
    Private SpaceBetRows, SpaceBetCols As Integer
    ''' <summary>
    ''' Top-left corner of the next template. Each row moves CurrentY down by one item height plus
    ''' SpaceBetRows, and each column moves CurrentX right by one item width plus SpaceBetCols.
    ''' </summary>
    Private CurrentY, CurrentX As Single
    Private blnPrintDateTime As Boolean
    Private INTCOl As Integer
    Private strAllAllignement As StringAlignment
    Private TheHdrPanel, TheFotrPanel As Panel
    Private ShowPnlsOnEachPg As Boolean
    Private intPrintOnEveryPg As Integer
    Private FotrPanelHt As Integer
    Public Property proPageNumber() As Integer
        Get
            Return PageNumberDisplay
        End Get
        Set(ByVal value As Integer)
            PageNumberDisplay = value
        End Set
    End Property
    Public Property WithPaging() As Boolean
        Get
            Return IsWithPaging
        End Get
        Set(ByVal Value As Boolean)
            IsWithPaging = Value
        End Set
    End Property
    ''' <summary>
    ''' Zero-based bounds of the print range, shared by all instances; fnIsInRange treats both as
    ''' inclusive.
    ''' </summary>
    Private Shared intFromPage, intToPage As Integer
    Public Property FromPage() As Integer

        Get
            Return intFromPage
        End Get
        Set(ByVal Value As Integer)
            ' Turns a 1-based page number into the zero-based PageNumber scale, so FromPage = 3
            ' stores 2; zero and negative values are stored unchanged.
            If Value > 0 Then Value = Value - 1
            intFromPage = Value
        End Set
    End Property

    ''' <summary>
    ''' AllPages prints every page; any other value limits printing to the FromPage through ToPage
    ''' bounds.
    ''' </summary>
    Private PrintType As Printing.PrintRange
    Public Property proPrintType() As PrintRange
        Get
            Return PrintType
        End Get
        Set(ByVal Value As PrintRange)
            PrintType = Value
        End Set
    End Property
    Public Property ToPage() As Integer

        Get
            Return intToPage
        End Get
        Set(ByVal Value As Integer)
            ' Same shift as FromPage: ToPage = 5 stores 4, so PageNumber 4 is the last page drawn.
            If Value > 0 Then Value = Value - 1
            intToPage = Value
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
#End Region


#Region "Attributes"
    Private frmStonePrint As frmLabelPrint
    ''' <summary>
    ''' dtDistBillNoCatNo supplies one row per label and is walked by ind. Row 0 of dtMainData
    ''' carries the margin and spacing settings and goes to the template along with every item row.
    ''' </summary>
    Private dtDistBillNoCatNo, dtBillNo, dtMainData As DataTable
    Private intColInPg As Integer
    Private g As Graphics
    ''' <summary>
    ''' Horizontal DPI of the screen; every margin and spacing value is scaled by it.
    ''' </summary>
    Private DpiX As Integer
    ''' <summary>
    ''' When True, each page is drawn turned 90 degrees, so the height available for rows becomes
    ''' the page width.
    ''' </summary>
    Private blnRotateBy90 As Boolean
    Private PageStringFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
#End Region
#Region "Constructor to calculate various items"
    ''' <summary>
    ''' dtMainData must have at least one row, and its six margin and spacing columns must hold
    ''' values CDbl accepts, or the constructor throws.
    ''' </summary>
    Public Sub New(ByVal dtitem As DataTable, ByVal dth As DataTable, ByVal dtd As DataTable, ByVal intcol As Integer, ByVal blnrotate As Boolean, ByVal aPrintDocument As Printing.PrintDocument, ByVal CenterOnPage As Boolean, ByVal WithTitle As Boolean, ByVal aTitleText As String, ByVal aTitleColor As Color, ByVal WithPaging As Boolean, ByVal blnWithSubHead As Boolean, ByVal StrSubHead As String, ByVal PrintCurrentDateTime As Boolean, ByVal AllignMent As StringAlignment, ByVal BlnPrintLogo As Boolean, ByVal modtd As modStandard)
        strAllAllignement = AllignMent
        blnPrintDateTime = PrintCurrentDateTime
        frmStonePrint = New frmLabelPrint(BlnPrintLogo, modtd)
        ThePrintDocument = aPrintDocument
        IsCenterOnPage = CenterOnPage
        IsWithTitle = WithTitle
        TheTitleText = aTitleText
        TheTitleFont = New Font("Times New Roman", 12, FontStyle.Bold, GraphicsUnit.Point)
        TheTitleColor = aTitleColor
        IsWithPaging = WithPaging
        IsWithSubHead = blnWithSubHead
        TheSubHead = StrSubHead
        dtMainData = dth
        intColInPg = intcol
        blnRotateBy90 = blnrotate
        dtBillNo = dtd
        dtDistBillNoCatNo = dtitem
        frmStonePrint.prcSetControls(dtBillNo, dtMainData)
        TheSubHeadFont = New Font("Times New Roman", 10, FontStyle.Bold, GraphicsUnit.Point)
        ' Because these counters are shared, creating any new instance restarts paging for all
        ' instances.
        PageNumber = 0
        PageNumberDisplay = 0
        ' In landscape the paper's width and height are swapped, so PageWidth is always the
        ' horizontal extent as printed.
        If ThePrintDocument.DefaultPageSettings.Landscape = False Then
            PageWidth = ThePrintDocument.DefaultPageSettings.PaperSize.Width
            PageHeight = ThePrintDocument.DefaultPageSettings.PaperSize.Height
        Else
            PageHeight = ThePrintDocument.DefaultPageSettings.PaperSize.Width
            PageWidth = ThePrintDocument.DefaultPageSettings.PaperSize.Height
        End If

        TheHdrPanel = New Panel()
        ' A temporary panel's Graphics supplies the screen DPI and is disposed at once;
        ' TheHdrPanel is later replaced by the filled template for each label.
        g = TheHdrPanel.CreateGraphics()
        DpiX = g.DpiX
        g.Dispose()

        Dim lt As Double = CDbl(dtMainData.Rows(0)("Lt_Margin"))
        Dim rt As Double = CDbl(dtMainData.Rows(0)("Rt_Masrgin"))
        Dim Top As Double = CDbl(dtMainData.Rows(0)("Top_Margin"))
        Dim bott As Double = CDbl(dtMainData.Rows(0)("Bottom_Margin"))
        Dim spaceC As Double = CDbl(dtMainData.Rows(0)("Sapce"))
        Dim spaceR As Double = CDbl(dtMainData.Rows(0)("Space_Rows"))

        ' Each value is multiplied by DpiX and rounded: at 96 DPI a left margin of 0.5 becomes 48.
        LeftMargin = CInt(Convet(lt))
        TopMargin = CInt(Convet(Top))
        RightMargin = CInt(Convet(rt))
        BottomMargin = CInt(Convet(bott))
        SpaceBetRows = CInt(Convet(spaceR))
        SpaceBetCols = CInt(Convet(spaceC))
    End Sub
    ''' <summary>
    ''' No return type is declared, so callers get an Object holding a Double and must convert it,
    ''' as the constructor does with CInt.
    ''' </summary>
    Public Function Convet(ByVal dbl As Double)

        Return (dbl * DpiX)

    End Function


#End Region

    ''' <summary>
    ''' Characters are added one by one to the current line. When the line including the new
    ''' character measures w or more with font f, a line break goes before that character and it
    ''' starts the next line. An empty str leaves the result unassigned, so Nothing is returned.
    ''' </summary>
    Public Function fnSetNewLine(ByVal str As String, ByVal g As Graphics, ByVal f As Font, ByVal w As Integer) As String
        Dim len As Integer = g.MeasureString(str, f).Width
        Dim str2 As String
        Dim str3 As String
        For i As Integer = 0 To str.Length - 1
            str3 = str3 & str(i)
            If g.MeasureString(str3, f).Width < w Then
                str2 = str2 & str(i)
            Else
                str2 = str2 & vbNewLine & str(i)
                str3 = str(i)
            End If
        Next
        Return str2
    End Function

#Region "Header drawing fucntion"
    ' Header drawing fucntion
    Private Sub DrawHeader(ByVal g As Graphics)

        ' Paints the direct child controls of TheHdrPanel with CurrentX and CurrentY as the
        ' panel's top-left corner, so the same template can be drawn at any grid cell. Only
        ' Button, Label and TextBox controls produce output. Types are matched on the last segment
        ' of the runtime type name, so subclasses with other names are not drawn.
        If IsNothing(TheHdrPanel) = False Then
            If TheHdrPanel.Controls.Count = 0 Then
            Else
                Dim ct As Control
                Dim cname As String
                For Each ct In TheHdrPanel.Controls
                    cname = ct.GetType.ToString.Substring(ct.GetType.ToString.LastIndexOf(".") + 1)
                    Select Case cname
                        Case "PictureBox"
                            Dim mPicBox As PictureBox = ct

                    End Select
                Next
                Dim maxCy As Single
                For Each ct In TheHdrPanel.Controls
                    cname = ct.GetType.ToString.Substring(ct.GetType.ToString.LastIndexOf(".") + 1)
                    Select Case cname
                        Case "Button"
                            Dim mButton As Button
                            mButton = ct
                            ControlPaint.DrawButton(g, CInt(ct.Left + CurrentX), CInt(ct.Top + CurrentY), ct.Width, ct.Height, ButtonState.Normal)
                            ' Centres the caption by offsetting half its measured width and half
                            ' the height of one line of the font from the button's centre.
                            g.DrawString(mButton.Text, mButton.Font, New SolidBrush(mButton.ForeColor), CSng(mButton.Left + CurrentX + (mButton.Width / 2) - (g.MeasureString(mButton.Text, mButton.Font).Width / 2)), CSng(mButton.Top + CurrentY + (mButton.Height / 2) - (g.MeasureString("a", mButton.Font).Height / 2)), New StringFormat)
                            maxCy = CSng(mButton.Top + (mButton.Height / 2) - (g.MeasureString("a", mButton.Font).Height / 2) + TopMargin)
                        Case "Label"
                            Dim mLabel As Label
                            mLabel = ct
                            If mLabel.Text <> "" Then
                                Using bkBrush As New SolidBrush(mLabel.BackColor), fgBrush As New SolidBrush(mLabel.ForeColor), fmt As New StringFormat
                                    ' The back colour fills the label's area first. The text then
                                    ' starts 2 units in from the label's left edge, with its
                                    ' vertical middle 7.5 units below the label's top.
                                    g.FillRectangle(bkBrush, mLabel.Left + 1 + CurrentX, mLabel.Top + 1 + CurrentY, mLabel.Width + 2, mLabel.Height - 2)
                                    g.DrawString(mLabel.Text, mLabel.Font, fgBrush, mLabel.Left + 2 + CurrentX, CSng(mLabel.Top + 7.5 - (g.MeasureString("a", mLabel.Font).Height / 2) + CurrentY), fmt)
                                End Using
                                maxCy = CSng(mLabel.Top + (mLabel.Height / 2) - (g.MeasureString("a", mLabel.Font).Height / 2) + TopMargin)
                            End If
                        Case "TextBox"
                            Dim mTextBox As TextBox
                            mTextBox = ct
                            If mTextBox.Text <> "" Then
                                ' The wrap width reduces to TheHdrPanel.Width minus the text box's
                                ' Left minus 2, because CurrentX cancels. For a 300-wide panel and
                                ' a box at Left 40, text wraps at 258. The wrapped text is written
                                ' back into the text box.
                                mTextBox.Text = fnSetNewLine(mTextBox.Text, g, mTextBox.Font, (CurrentX + TheHdrPanel.Width) - (mTextBox.Left + 2 + CurrentX))
                                g.DrawString(mTextBox.Text, mTextBox.Font, New SolidBrush(mTextBox.ForeColor), mTextBox.Left + 2 + CurrentX, CSng(mTextBox.Top + 7.5 - (g.MeasureString("a", mTextBox.Font).Height / 2) + CurrentY), New StringFormat)
                                maxCy = CSng(mTextBox.Top + (mTextBox.Height / 2) - (g.MeasureString("a", mTextBox.Font).Height / 2) + TopMargin)
                            End If
                        Case "Panel"
                            Dim mPnl As Panel
                            mPnl = ct
                            maxCy = CSng(mPnl.Top + (mPnl.Height / 2) - (g.MeasureString("a", mPnl.Font).Height / 2) + TopMargin)
                    End Select
                Next
            End If
            HdrHt = CurrentY

        End If

    End Sub
#End Region
    Private HdrHt As Single
#Region "Drawing header on each sheet"
    ' Drawing header on each sheet

    Private Sub DrawHeader1(ByVal g As Graphics)
        ' Draws the panel once at the page margins instead of at a grid cell. It raises CurrentY
        ' to the largest text position computed for the controls, advances both page counters when
        ' the panel has controls, and leaves a 20 unit gap below.
        CurrentY = TopMargin
        If IsNothing(TheHdrPanel) = False Then
            If TheHdrPanel.Controls.Count = 0 Then
            Else
                g.FillRectangle(New SolidBrush(TheHdrPanel.BackColor), LeftMargin, TopMargin, TheHdrPanel.Width + TheHdrPanel.Width, TheHdrPanel.Height)
                Dim ct As Control
                Dim cname As String
                Dim picCy As Single
                For Each ct In TheHdrPanel.Controls
                    cname = ct.GetType.ToString.Substring(ct.GetType.ToString.LastIndexOf(".") + 1)
                    Select Case cname
                        Case "PictureBox"
                            Dim mPicBox As PictureBox = ct
                    End Select
                    If CurrentY < picCy Then CurrentY = picCy
                Next
                Dim maxCy As Single
                For Each ct In TheHdrPanel.Controls
                    cname = ct.GetType.ToString.Substring(ct.GetType.ToString.LastIndexOf(".") + 1)
                    Select Case cname
                        Case "Button"
                            Dim mButton As Button
                            mButton = ct
                            ControlPaint.DrawButton(g, ct.Left + LeftMargin, ct.Top + TopMargin, ct.Width, ct.Height, ButtonState.Normal)
                            g.DrawString(mButton.Text, mButton.Font, New SolidBrush(mButton.ForeColor), CSng(mButton.Left + (mButton.Width / 2) - (g.MeasureString(mButton.Text, mButton.Font).Width / 2)), CSng(mButton.Top + (mButton.Height / 2) - (g.MeasureString("a", mButton.Font).Height / 2)), New StringFormat)
                            maxCy = CSng(mButton.Top + (mButton.Height / 2) - (g.MeasureString("a", mButton.Font).Height / 2) + TopMargin)
                        Case "Label"
                            Dim mLabel As Label
                            mLabel = ct
                            If mLabel.Text <> "" Then
                                g.FillRectangle(New SolidBrush(mLabel.BackColor), mLabel.Left + 1 + LeftMargin, mLabel.Top + 1 + TopMargin, mLabel.Width + 2, mLabel.Height - 2)

                                g.DrawString(mLabel.Text, mLabel.Font, New SolidBrush(mLabel.ForeColor), mLabel.Left + 2 + LeftMargin, CSng(mLabel.Top + 7.5 - (g.MeasureString("a", mLabel.Font).Height / 2) + TopMargin), New StringFormat)
                                maxCy = CSng(mLabel.Top + (mLabel.Height / 2) - (g.MeasureString("a", mLabel.Font).Height / 2) + TopMargin)
                            End If
                        Case "TextBox"
                            Dim mTextBox As TextBox
                            mTextBox = ct
                            If mTextBox.Text <> "" Then
                                g.DrawString(mTextBox.Text, mTextBox.Font, New SolidBrush(mTextBox.ForeColor), mTextBox.Left + 2 + LeftMargin, CSng(mTextBox.Top + 7.5 - (g.MeasureString("a", mTextBox.Font).Height / 2) + TopMargin), New StringFormat)
                                maxCy = CSng(mTextBox.Top + (mTextBox.Height / 2) - (g.MeasureString("a", mTextBox.Font).Height / 2) + TopMargin)
                            End If
                        Case "Panel"
                            Dim mPanel As Panel
                            mPanel = ct
                            maxCy = CSng(mPanel.Top + (mPanel.Height / 2) - (g.MeasureString("a", mPanel.Font).Height / 2) + TopMargin)
                    End Select
                    If CurrentY < maxCy Then CurrentY = maxCy
                Next
                PageNumber = PageNumber + 1
                PageNumberDisplay = PageNumberDisplay + 1
            End If
            HdrHt = CurrentY
            CurrentY += 20
        End If
    End Sub
    ''' <summary>
    ''' Stands in for a page outside the print range: it draws nothing and advances only PageNumber,
    ''' never PageNumberDisplay.
    ''' </summary>
    Private Sub DrawEmptyHeader(ByVal g As Graphics)
        PageNumber = PageNumber + 1
    End Sub
#End Region
#Region "Drwawing items(folders) on each sheet"
    Public WriteOnly Property blnWrapText() As Boolean
        Set(ByVal value As Boolean)
            blnWrap = value
        End Set
    End Property
    Private blnWrap As Boolean
    Private blnPrintFooterOnNew As Boolean = False
    ''' <summary>
    ''' Each call lays out one page and advances the page counters, so calls must come once per page
    ''' and in order. Returns True when another page should follow.
    ''' </summary>
    Public Function DrawDataGridView(ByVal g As Graphics) As Boolean

        Dim result As Boolean
        Try
            CurrentY = TopMargin


            Dim ItemWd, ItemHt, colcnt, NoOfColinPg As Integer
            NoOfColinPg = intColInPg
            Dim NextPage As Boolean = True
            ' Every page holds at least one row, so a PageNumber at or beyond the row count leaves
            ' nothing to print.
            If PageNumber >= dtDistBillNoCatNo.Rows.Count Then
                NextPage = False
            Else

                ' Pages outside the range draw nothing, but use up the items they would hold:
                ' NoOfColinPg for each row that fits, counted as the drawing loop below places rows,
                ' every label the template's size. So the first page printed starts with its own items.
                While fnIsInRange() = False And NextPage = True
                    g.TranslateTransform(PageWidth, 0)
                    g.RotateTransform(90)
                    DrawEmptyHeader(g)
                    g.ResetTransform()
                    ItemHt = frmStonePrint.GetStonePanel().Height
                    ' Example: with an extent of 1100, top and bottom margins of 50, ItemHt 200
                    ' and SpaceBetRows 20, Int(800 / 220) = 3, so 4 rows fit. With 3 columns, ind
                    ' moves 12 rows ahead, capped at the row count.
                    ind = Math.Min(dtDistBillNoCatNo.Rows.Count, ind + NoOfColinPg * (1 + Math.Max(0, Int((If(blnRotateBy90, PageWidth, PageHeight) - BottomMargin - TopMargin - ItemHt) / (ItemHt + SpaceBetRows)))))

                    If PageNumber >= dtDistBillNoCatNo.Rows.Count = False Then
                        NextPage = True
                    Else
                        NextPage = False
                    End If
                End While
                ' When PageNumber is past ToPage, nothing is drawn on this call.
                If fnIsOutOfRange() = False Then
                    If NextPage = True Then
                        If blnRotateBy90 Then
                            ' Rotating about the right edge maps a layout point (x, y) to
                            ' (PageWidth - y, x). Rows therefore stack leftward from the paper's
                            ' right edge and columns run down it, which is why the row limit below
                            ' uses PageWidth.
                            g.TranslateTransform(PageWidth, 0)
                            g.RotateTransform(90)
                        End If
                        Do While True
                            For ColumnCount As Integer = 0 To NoOfColinPg - 1

                                If ind < dtDistBillNoCatNo.Rows.Count Then
                                    ' The form fills its template from the current row and the
                                    ' settings row. ItemWd and ItemHt are re-read from each filled
                                    ' panel, so spacing follows the template's current size.
                                    frmStonePrint.prcFillTemplate(dtDistBillNoCatNo.Rows(ind), dtMainData)
                                    TheHdrPanel = frmStonePrint.GetStonePanel()
                                    ItemWd = TheHdrPanel.Width
                                    ItemHt = TheHdrPanel.Height
                                    ' The first column starts at LeftMargin; each later column
                                    ' sits one item width plus SpaceBetCols right of the previous
                                    ' one.
                                    If ColumnCount = 0 Then
                                        CurrentX = LeftMargin
                                    Else
                                        CurrentX = CurrentX + ItemWd + SpaceBetCols
                                    End If

                                    DrawHeader(g)
                                    ind += 1
                                Else
                                    ' Once the rows run out, each remaining Do pass places nothing
                                    ' and only moves CurrentY down until the page limit ends the
                                    ' loop.
                                    Exit For
                                End If
                            Next
                            CurrentY = CurrentY + ItemHt + SpaceBetRows
                            ' CurrentY already includes TopMargin, so only the bottom margin is
                            ' taken off the extent, which is the page width when rotated. A row is
                            ' placed only if it ends within that limit.
                            If CurrentY + ItemHt <= If(blnRotateBy90, PageWidth, PageHeight) - BottomMargin Then
                                CurrentX = LeftMargin
                            Else
                                Exit Do
                            End If
                        Loop


                    End If
                    If NextPage Then
                        ' This runs before PageNumber is advanced below, so it tests the page that
                        ' follows the one just drawn.
                        NextPage = (PrintType = PrintRange.AllPages) OrElse (PageNumber + 1 <= intToPage)
                    End If
                End If

            End If

            ' Both counters advance for the page just handled, whether or not anything was drawn
            ' on it.
            PageNumber = PageNumber + 1
            PageNumberDisplay = PageNumberDisplay + 1
            If NextPage = True Then
                ' Another page is allowed only while the page index stays below the row count;
                ' reaching it ends the run and rewinds ind.
                If PageNumber >= dtDistBillNoCatNo.Rows.Count = False Then
                    NextPage = True
                Else
                    NextPage = False
                    ind = 0
                End If
            End If
            ' When every row has been placed, printing stops even if the range would allow more
            ' pages.
            If ind = dtDistBillNoCatNo.Rows.Count Then
                NextPage = False
                ind = 0
            End If
            ' Ending the run rewinds the row cursor and both shared counters, so the next print
            ' starts from the first row and page zero.
            If NextPage = False Then
                ind = 0
                PageNumber = 0
                PageNumberDisplay = 0
            End If
            ' Removes the rotation applied before drawing, so g leaves this call untransformed.
            If blnRotateBy90 = True Then g.ResetTransform()
            Return NextPage
        Catch ex As Exception
            ' Any exception is reported in a message box and the function returns False, so no
            ' further page is requested.
            MessageBox.Show("Operation failed: " + ex.Message.ToString, Application.ProductName + " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            result = False
        End Try


        Return result
    End Function

#End Region

#Region "Functions to know wheter the current or the remainging pages are in print range"
    ''' <summary>
    ''' Any PrintType other than AllPages uses the stored zero-based bounds, inclusive. With pages 2
    ''' to 3 chosen, intFromPage is 1 and intToPage is 2, so PageNumber 1 and 2 are drawn.
    ''' </summary>
    Private Function fnIsInRange() As Boolean
        If PrintType = PrintRange.AllPages Then
            Return True
        ElseIf PageNumber >= intFromPage And PageNumber <= intToPage Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' True only when a range is in force and PageNumber has passed its upper bound. Pages before
    ''' the lower bound do not count as out of range; the skip loop in DrawDataGridView handles
    ''' them.
    ''' </summary>
    Private Function fnIsOutOfRange() As Boolean
        If PrintType = PrintRange.AllPages Then
            Return False
        ElseIf PageNumber > intToPage Then
            Return True
        End If
        Return False
    End Function
#End Region

End Class
