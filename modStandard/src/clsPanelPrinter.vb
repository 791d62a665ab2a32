' Prints one record per page from a DataTable. Each record is filled into a form's panel, and that
' panel's child controls are painted onto the page Graphics by hand, one control type at a time.
' DrawDataGridView is the per-page entry point: it skips records outside the chosen print range,
' fills FrmPanel with the current row and passes the resulting panel to DrawHeader. DrawHeader
' paints pictures first, then buttons, text boxes, rotated labels, labels and one level of nested
' panels. The record counter and the From/To range are Shared, so all instances in the process use
' the same values, and DrawDataGridView sets the counter back to 0 once it reports that no page
' follows.
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Windows.Forms


''to print repeating panels in grids
''' <summary>
''' Prints one row of dtData per page by filling a FrmPanel with that row and drawing the panel's
''' controls onto the page's Graphics.
''' </summary>
Public Class clsPanelPrinter
    Private blnDatePrinted As Boolean
    Private ThePrintDocument As PrintDocument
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
    ''' PageNumber is the 0-based index of the next record to print. It is Shared, so every instance
    ''' of this class reads and moves the same counter, and each constructor call sets it back to 0.
    ''' </summary>
    Private Shared PageNumber As Integer
    ''' <summary>
    ''' Counts only pages actually drawn, because skipped records do not add to it. The constructor
    ''' does not reset it, so callers read or set it through proPageNumber.
    ''' </summary>
    Private Shared PageNumberDisplay As Integer
    Private PageWidth As Integer
    Private PageHeight As Integer
    Private LeftMargin As Integer
    Private TopMargin As Integer
    Private RightMargin As Integer
    Private BottomMargin As Integer
    Private CurrentY As Single
    Private blnPrintDateTime As Boolean
    Private strAllAllignement As StringAlignment
    Private TheHdrPanel As Panel
    Private TheFotrPanel As Panel
    Public Property PrintDatetime() As Boolean
        Get
            Return blnPrintDateTime
        End Get
        Set(ByVal value As Boolean)
            blnPrintDateTime = value
        End Set
    End Property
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
        Set(ByVal value As Boolean)
            IsWithPaging = value
        End Set
    End Property

    Private ShowPnlsOnEachPg As Boolean
    Private intPrintOnEveryPg As Integer

    Private FotrPanelHt As Integer

    ''' <summary>
    ''' Like intToPage, this is Shared and stored 0-based so it can be compared directly with
    ''' PageNumber.
    ''' </summary>
    Shared intFromPage As Integer
    Public Property FromPage() As Integer
        Get
            Return intFromPage
        End Get
        Set(ByVal value As Integer)
            ' Converts the 1-based page number the user enters into a 0-based record index:
            ' FromPage = 3 stores 2, while 0 or a negative value is stored unchanged.
            If value > 0 Then value -= 1
            intFromPage = value
        End Set
    End Property
    Public Property proPrintType() As  _
       System.Drawing.Printing.PrintRange
        Get
            ' Read by fnIsInRange and fnIsOutOfRange; AllPages makes both ignore FromPage and
            ' ToPage.
            Return PrintType
        End Get
        Set(ByVal value As System.Drawing.Printing.PrintRange)
            PrintType = value
        End Set
    End Property
    Private Shared intToPage As Integer
    Public Property ToPage() As Integer
        Get
            Return intToPage
        End Get
        Set(ByVal value As Integer)
            ' Same 1-based to 0-based conversion as FromPage: with FromPage 2 and ToPage 3, the
            ' records at indexes 1 and 2 print.
            If value > 0 Then value -= 1
            intToPage = value
        End Set
    End Property
    Public Property PrintOnEveryPg() As Integer
        Get
            Return intPrintOnEveryPg
        End Get
        Set(ByVal value As Integer)
            intPrintOnEveryPg = value
        End Set
    End Property
    Private frmStonePrint As FrmPanel
    Private dtData, dtTemplateData As DataTable
    Private PrintType As PrintRange
    ''' <summary>
    ''' The members take the values 0 and 1 by declaration order; the constructor takes its unit as
    ''' a plain Integer and passes it straight to FrmPanel.
    ''' </summary>
    Public Enum units
        cm
        Inches
    End Enum
    ''' <summary>
    ''' Creates the FrmPanel once for the whole job and copies the document's default page size and
    ''' margins, which PageSettings gives in hundredths of an inch. Nothing re-reads them
    ''' afterwards, so later changes to the document's settings are not picked up.
    ''' </summary>
    Public Sub New(ByVal dt As DataTable, ByVal dtTemplateData As DataTable, ByVal aPrintDocument As System.Drawing.Printing.PrintDocument, _
                   ByVal CenterOnPage As Boolean, ByVal WithTitle As Boolean, ByVal aTitleText As String, _
                   ByVal aTitleColor As System.Drawing.Color, ByVal WithPaging As Boolean, _
                   ByVal blnWithSubHead As Boolean, ByVal StrSubHead As String, ByVal PrintCurrentDateTime As Boolean, _
                   ByVal AllignMent As StringAlignment, ByVal BlnPrintLogo As Boolean, _
                   ByVal dblHieght As Double, ByVal dblWidth As Double, ByVal dblTopM As Double, ByVal dblLeftM As Double, _
                   ByVal intUnits As Integer)
        strAllAllignement = AllignMent
        blnPrintDateTime = PrintCurrentDateTime
        frmStonePrint = New FrmPanel(BlnPrintLogo, dblHieght, dblWidth, intUnits)
        ThePrintDocument = aPrintDocument
        IsCenterOnPage = CenterOnPage
        IsWithTitle = WithTitle
        TheTitleText = aTitleText
        ' The title and sub-heading fonts are fixed here rather than taken from the caller.
        TheTitleFont = New Font("Times New Roman", 12, FontStyle.Bold, GraphicsUnit.Point)
        TheTitleColor = aTitleColor
        IsWithPaging = WithPaging
        IsWithSubHead = blnWithSubHead
        TheSubHead = StrSubHead
        dtData = dt
        Me.dtTemplateData = dtTemplateData
        TheSubHeadFont = New Font("Times New Roman", 10, FontStyle.Bold, GraphicsUnit.Point)
        ' Restarts the shared record counter so a new job begins at the first row;
        ' PageNumberDisplay keeps its value.
        PageNumber = 0
        ' In portrait the cached size is the paper size; in landscape fixed values are used
        ' instead.
        If ThePrintDocument.DefaultPageSettings.Landscape = False Then
            PageWidth = ThePrintDocument.DefaultPageSettings.PaperSize.Width
            PageHeight = ThePrintDocument.DefaultPageSettings.PaperSize.Height
        Else
            PageHeight = 346
            PageWidth = 768
        End If
        TopMargin = ThePrintDocument.DefaultPageSettings.Margins.Top
        LeftMargin = ThePrintDocument.DefaultPageSettings.Margins.Left
        RightMargin = ThePrintDocument.DefaultPageSettings.Margins.Right
        BottomMargin = ThePrintDocument.DefaultPageSettings.Margins.Bottom
    End Sub

    ' Draw the header. 
    Private Sub DrawHeader(ByVal g As Graphics)
        ' CurrentY starts at the top margin and is raised to the lowest text position drawn, which
        ' ends up in HdrHt.
        CurrentY = TopMargin
        ' With no panel, or a panel without controls, nothing is painted and only the record
        ' counter advances. The record is consumed but PageNumberDisplay is not incremented.
        If IsNothing(TheHdrPanel) Then
            PageNumber += 1
            Exit Sub
        End If
        If TheHdrPanel.Controls.Count = 0 Then
            PageNumber += 1
            Exit Sub
        End If
        Dim ImgHandler As PictureBox
        Dim BtnHandler As Button
        Dim TxtHandler As TextBox
        Dim lblHandler As Label
        Dim lblRotateHandler As TalvaDor.Rotating_Label
        ' The panel background goes first, with its top-left at the page margins, so every child
        ' is drawn over it at its own offset plus the margin.
        g.FillRectangle(New SolidBrush(TheHdrPanel.BackColor), LeftMargin, TopMargin, TheHdrPanel.Width, TheHdrPanel.Height)
        Dim Ctrl As Control
        ' The first pass paints only PictureBoxes, so text and boxes from the second pass land on
        ' top of the images.
        For Each Ctrl In TheHdrPanel.Controls
            ' The type is matched on the last segment of its full name, so
            ' System.Windows.Forms.Label gives Label. A subclass with a different name matches no
            ' case and is not drawn.
            Dim curCtrltDes As String = Ctrl.GetType.ToString.Substring(Ctrl.GetType.ToString.LastIndexOf(".") + 1)
            Select Case curCtrltDes
                Case "PictureBox"
                    ImgHandler = CType(Ctrl, PictureBox)
                    g.DrawImage(ImgHandler.Image, ImgHandler.Left + LeftMargin, ImgHandler.Top + TopMargin, ImgHandler.Width, ImgHandler.Height)
            End Select
            If CurrentY < CurrentY Then
                CurrentY = CurrentY
            End If
        Next
        For Each Ctrl In TheHdrPanel.Controls
            ' A VB local declared without an initializer inside a loop keeps its value between
            ' iterations. A control that sets no CurY therefore leaves the previous value for the
            ' comparison at the end of the loop.
            Dim CurY As Single
            Dim curCtrltDes As String = Ctrl.GetType.ToString.Substring(Ctrl.GetType.ToString.LastIndexOf(".") + 1)
            Select Case curCtrltDes
                Case "Button"
                    BtnHandler = CType(Ctrl, Button)
                    ' ControlPaint draws only the button frame. The caption is drawn separately,
                    ' centred horizontally by its measured width and vertically by the height of
                    ' one line measured with "a".
                    ControlPaint.DrawButton(g, CType(Ctrl, Button).Left + LeftMargin, CType(Ctrl, Button).Top + TopMargin, CType(Ctrl, Button).Width, CType(Ctrl, Button).Height, ButtonState.Normal)
                    g.DrawString(BtnHandler.Text, BtnHandler.Font, New SolidBrush(BtnHandler.ForeColor), BtnHandler.Left + BtnHandler.Width / 2 - g.MeasureString(BtnHandler.Text, BtnHandler.Font).Width / 2 + LeftMargin, BtnHandler.Top + BtnHandler.Height / 2 - g.MeasureString("a", BtnHandler.Font).Height / 2 + TopMargin, New StringFormat())
                    ' Example: Top 10, Height 30, line height 14 and TopMargin 100 give 10 + 15 -
                    ' 7 + 100 = 118, the same y used for the caption.
                    CurY = BtnHandler.Top + BtnHandler.Height / 2 - g.MeasureString("a", BtnHandler.Font).Height / 2 + TopMargin
                Case "TextBox"
                    TxtHandler = CType(Ctrl, TextBox)
                    ' Hidden text boxes are skipped entirely and leave CurY unchanged.
                    If TxtHandler.Visible = True Then
                        g.FillRectangle(New SolidBrush(TxtHandler.BackColor), TxtHandler.Left + 1 + LeftMargin, TxtHandler.Top + 1 + TopMargin, TxtHandler.Width + 2, TxtHandler.Height - 2)
                        g.DrawString(TxtHandler.Text, TxtHandler.Font, _
                            New SolidBrush(TxtHandler.ForeColor), CType((TxtHandler.Left + 2 + LeftMargin), Single), _
                            CType((TxtHandler.Top + TxtHandler.Height / 2 - g.MeasureString("a", TxtHandler.Font).Height / 2 + TopMargin), Single), New StringFormat())
                        CurY = CType(TxtHandler.Top + TxtHandler.Height / 2 - g.MeasureString("a", TxtHandler.Font).Height / 2 + TopMargin, Single)
                    End If
                Case "Rotating_Label"
                    lblRotateHandler = CType(Ctrl, TalvaDor.Rotating_Label)
                    If lblRotateHandler.Visible = True Then
                        Dim width As Double = g.MeasureString(lblRotateHandler.Text, lblRotateHandler.Font).Width
                        Dim height As Double = g.MeasureString(lblRotateHandler.Text, lblRotateHandler.Font).Height
                        ' Mod keeps the sign in VB, so -450 becomes -90 before the
                        ' degree-to-radian conversion. The sine and cosine below use this radian
                        ' value, while RotateTransform later takes the raw degrees.
                        Dim angle As Double = (lblRotateHandler.rotationAngle Mod 360) / 180 * Math.PI
                        ' translate coordinate system to the center of text, rotate it and translate back again
                        Dim brush As Brush = New SolidBrush(lblRotateHandler.ForeColor)
                        g.TranslateTransform(lblRotateHandler.Left + LeftMargin, lblRotateHandler.Top + TopMargin)
                        ' quadrantMode shifts the origin by the rotated text's height so the text
                        ' stays inside the label box. The shift depends on which quarter the angle
                        ' falls in, with negative angles handled like the matching positive
                        ' quarter; for example, -300 takes the 0 to 90 branch.
                        If lblRotateHandler.quadrantMode = True Then ' adjust text into the first quadrant
                            If (lblRotateHandler.rotationAngle >= 0 AndAlso lblRotateHandler.rotationAngle < 90) Or (lblRotateHandler.rotationAngle < -270 AndAlso Not lblRotateHandler.rotationAngle < -360) Then
                                g.TranslateTransform(CInt((Math.Sin(angle) * height)), 0)
                            ElseIf (lblRotateHandler.rotationAngle >= 90 AndAlso lblRotateHandler.rotationAngle < 180) Or (lblRotateHandler.rotationAngle < -180 AndAlso Not lblRotateHandler.rotationAngle < -270) Then
                                g.TranslateTransform(lblRotateHandler.ClientRectangle.Width, CInt((height - Math.Sin(angle) * height)))
                            ElseIf (lblRotateHandler.rotationAngle >= 180 AndAlso lblRotateHandler.rotationAngle < 270) Or (lblRotateHandler.rotationAngle < -90 AndAlso Not lblRotateHandler.rotationAngle < -180) Then
                                g.TranslateTransform(lblRotateHandler.ClientRectangle.Width + CInt((Math.Sin(angle) * height)), lblRotateHandler.ClientRectangle.Height)
                            Else
                                g.TranslateTransform(0, lblRotateHandler.ClientRectangle.Height - CInt((Math.Cos(angle) * height)))
                            End If
                        Else ' put text into the center
                            ' Otherwise the origin is offset by half the difference between the
                            ' label size and the rotated text's extent, which centres the text in
                            ' the label.
                            g.TranslateTransform(CInt(((lblRotateHandler.ClientRectangle.Width + (height * Math.Sin(angle)) - (width * Math.Cos(angle))) / 2)), CInt(((lblRotateHandler.ClientRectangle.Height - height * Math.Cos(angle) - width * Math.Sin(angle)) / 2)))
                        End If
                        g.RotateTransform(lblRotateHandler.rotationAngle)
                        g.FillRectangle(New SolidBrush(lblRotateHandler.BackColor), 1, 1, lblRotateHandler.Width + 2, lblRotateHandler.Height - 2)
                        ' These coordinates are in the rotated frame, so the background and text
                        ' are placed relative to the translated origin, not at the control's page
                        ' position.
                        g.DrawString(lblRotateHandler.Text, lblRotateHandler.Font, New SolidBrush(lblRotateHandler.ForeColor), 2, CType(lblRotateHandler.Height / 2 - g.MeasureString("a", lblRotateHandler.Font).Height / 2, Single), New StringFormat())
                        CurY = CType(lblRotateHandler.Top + lblRotateHandler.Height / 2 - g.MeasureString("a", lblRotateHandler.Font).Height / 2 + TopMargin, Single)
                        ' ResetTransform returns the Graphics to the identity transform so later
                        ' controls draw unrotated. Any transform the Graphics carried before this
                        ' method is cleared as well.
                        g.ResetTransform()
                    End If
                ' Nested panels are drawn one level deep, pictures first and then labels. Other
                ' control types inside them, including further panels, are not drawn.
                Case "Panel"
                    Dim pnlHandler As System.Windows.Forms.Panel
                    pnlHandler = CType(Ctrl, Panel)
                    Dim P As Control
                    g.FillRectangle(New SolidBrush(pnlHandler.BackColor), pnlHandler.Left + 1 + LeftMargin, pnlHandler.Top + TopMargin, pnlHandler.Width, pnlHandler.Height)
                    CurY = CType(pnlHandler.Top + pnlHandler.Height / 2 - g.MeasureString("a", pnlHandler.Font).Height / 2 + TopMargin, Single)
                    For Each P In pnlHandler.Controls
                        Dim curCtrlDes As String = P.GetType.ToString.Substring(P.GetType.ToString.LastIndexOf(".") + 1)
                        Select Case curCtrlDes
                            Case "PictureBox"
                                Dim img As PictureBox
                                img = CType(P, PictureBox)
                                g.DrawImage(img.Image, (pnlHandler.Left + 1 + img.Left + LeftMargin), (pnlHandler.Top + 1 + img.Top + TopMargin), img.Width, img.Height)
                        End Select
                        If CurrentY < CurY Then
                            CurrentY = CurY
                        End If
                    Next
                    For Each P In pnlHandler.Controls
                        curCtrltDes = P.GetType.ToString.Substring(P.GetType.ToString.LastIndexOf(".") + 1)
                        Select Case curCtrltDes
                            Case "Label"
                                lblHandler = CType(P, Label)
                                Dim LblRec As New RectangleF(pnlHandler.Left + 1 + lblHandler.Left + LeftMargin, pnlHandler.Top + 1 + lblHandler.Top + TopMargin, lblHandler.Width, lblHandler.Height)
                                Dim strFormat As New StringFormat
                                strFormat.Trimming = StringTrimming.Word
                                strFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit Or StringFormatFlags.NoClip
                                ' Only MiddleRight and MiddleCenter are recognised; any other
                                ' alignment, TopRight included, is drawn left-aligned.
                                Select Case lblHandler.TextAlign
                                    Case ContentAlignment.MiddleRight
                                        strFormat.Alignment = StringAlignment.Far
                                    Case ContentAlignment.MiddleCenter
                                        strFormat.Alignment = StringAlignment.Center
                                    Case Else
                                        strFormat.Alignment = StringAlignment.Near
                                End Select

                                If strFormat.Alignment = StringAlignment.Far Then
                                    ' With Far alignment the x given is where the text ends, so
                                    ' passing the label's right edge right-aligns the text to it.
                                    g.DrawString(lblHandler.Text, lblHandler.Font, _
                                        New SolidBrush(lblHandler.ForeColor), pnlHandler.Left + lblHandler.Right + LeftMargin, CType((pnlHandler.Top + lblHandler.Top + lblHandler.Height / 2 - g.MeasureString("a", lblHandler.Font).Height / 2 + TopMargin), Single), strFormat)
                                ElseIf strFormat.Alignment = StringAlignment.Center Then
                                    ' Centred labels are drawn Far-aligned to a point one full
                                    ' text width past the label's left edge, so the text starts at
                                    ' that left edge. For example, left 50 and text width 40 put
                                    ' the right end at 90.
                                    Dim halfTextWidth As Single = g.MeasureString(lblHandler.Text, lblHandler.Font).Width / 2.0!
                                    strFormat.Alignment = StringAlignment.Far
                                    g.DrawString(lblHandler.Text, lblHandler.Font, _
                                        New SolidBrush(lblHandler.ForeColor), CType((pnlHandler.Left + lblHandler.Left + LeftMargin) + halfTextWidth + halfTextWidth, Single), CType((pnlHandler.Top + lblHandler.Top + lblHandler.Height / 2 - g.MeasureString("a", lblHandler.Font).Height / 2 + TopMargin), Single), strFormat)
                                Else
                                    g.DrawString(lblHandler.Text, lblHandler.Font, _
                                        New SolidBrush(lblHandler.ForeColor), pnlHandler.Left + lblHandler.Left + 2 + LeftMargin, CType((pnlHandler.Top + lblHandler.Top + lblHandler.Height / 2 - g.MeasureString("a", lblHandler.Font).Height / 2 + TopMargin), Single), strFormat)
                                End If
                                CurY = CType(lblHandler.Top + lblHandler.Height / 2 - g.MeasureString("a", lblHandler.Font).Height / 2 + TopMargin, Single)
                        End Select

                    Next
                Case "Label"
                    lblHandler = CType(Ctrl, Label)
                    Dim rect As New RectangleF(lblHandler.Left + LeftMargin, lblHandler.Top + TopMargin, lblHandler.Width, lblHandler.Height)
                    Dim strFormattt As New StringFormat
                    strFormattt.Trimming = StringTrimming.Word
                    strFormattt.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit Or StringFormatFlags.NoClip
                    ' Top-level labels recognise only MiddleRight; unlike inside a nested panel,
                    ' MiddleCenter is drawn left-aligned here.
                    Select Case lblHandler.TextAlign
                        Case ContentAlignment.MiddleRight
                            strFormattt.Alignment = StringAlignment.Far
                        Case Else
                            strFormattt.Alignment = StringAlignment.Near
                    End Select
                    If strFormattt.Alignment = StringAlignment.Far Then
                        g.DrawString(lblHandler.Text, lblHandler.Font, _
                            New SolidBrush(lblHandler.ForeColor), lblHandler.Right + LeftMargin, CType(lblHandler.Top + lblHandler.Height / 2 - g.MeasureString("a", lblHandler.Font).Height / 2 + TopMargin, Single), strFormattt)
                    Else
                        g.DrawString(lblHandler.Text, lblHandler.Font, _
                            New SolidBrush(lblHandler.ForeColor), lblHandler.Left + 2 + LeftMargin, CType(lblHandler.Top + lblHandler.Height / 2 - g.MeasureString("a", lblHandler.Font).Height / 2 + TopMargin, Single), strFormattt)
                    End If
                    CurY = CType(lblHandler.Top + lblHandler.Height / 2 - g.MeasureString("a", lblHandler.Font).Height / 2 + TopMargin, Single)
            End Select
            ' Keeps the largest y reached so far, so HdrHt ends at the lowest text line in the
            ' header rather than at the panel's bottom edge.
            If CurrentY < CurY Then
                CurrentY = CurY
            End If
        Next

        ' Both counters advance after a header is drawn, so PageNumber now points at the next
        ' record.
        PageNumber += 1
        PageNumberDisplay += 1
        ' HdrHt records that y, and the 20-unit gap added after it leaves CurrentY below the
        ' header.
        HdrHt = CurrentY
        CurrentY += 20
    End Sub
    ''' <summary>
    ''' Consumes a record without drawing anything, for records outside the print range.
    ''' PageNumberDisplay is left unchanged, so displayed page numbers count only printed records.
    ''' </summary>
    Private Sub DrawEmptyHeader(ByVal g As Graphics)
        PageNumber += 1
    End Sub

    Dim blnWrap As Boolean

    Private HdrHt As Single
    Dim PageStringFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
    ''' <summary>
    ''' Draws at most one record per call and returns True only when another record in range remains
    ''' to be drawn on a later call.
    ''' </summary>
    Public Function DrawDataGridView(ByVal g As System.Drawing.Graphics) As Boolean
        Try
            Dim blnIsDraw As Boolean = True
            If PageNumber < dtData.Rows.Count Then
                ' Example with FromPage 2 and ToPage 3 (stored as 1 and 2): the first call skips
                ' index 0, draws index 1 and returns True. The second call draws index 2, finds 3
                ' past ToPage and returns False.
                Do While fnIsInRange() = False And blnIsDraw = True
                    DrawEmptyHeader(g)
                    If PageNumber < dtData.Rows.Count Then
                        blnIsDraw = True
                    Else
                        blnIsDraw = False
                    End If
                Loop
                If fnIsOutOfRange() = False Then
                    If blnIsDraw = True Then

                        ' The form is hidden, filled via prcFillStonePanel with the current row
                        ' and the template table, then sent back, given an empty caption,
                        ' minimised and shown. The panel from GetStonePanel becomes the header
                        ' that DrawHeader paints.
                        frmStonePrint.Visible = False
                        frmStonePrint.prcFillStonePanel(dtData.Rows(PageNumber), dtTemplateData)
                        TheHdrPanel = frmStonePrint.GetStonePanel
                        frmStonePrint.SendToBack()
                        frmStonePrint.Text = ""
                        frmStonePrint.WindowState = FormWindowState.Minimized
                        frmStonePrint.Show()
                        DrawHeader(g)
                    End If
                    ' After DrawHeader the counter points at the next record, so this asks whether
                    ' that record is still inside the range.
                    If blnIsDraw = True Then blnIsDraw = fnIsInRange()
                End If
            Else
                blnIsDraw = False
            End If
            ' With AllPages the range check is always True, so the only stop is running out of
            ' rows: 5 rows give True on the first four calls and False on the fifth.
            If blnIsDraw = True Then
                If PageNumber < dtData.Rows.Count Then
                    blnIsDraw = True
                Else
                    blnIsDraw = False
                End If
            End If
            ' When no page follows, the shared counter goes back to 0 so the same object, or
            ' another, can print again from the first row.
            If blnIsDraw = False Then
                PageNumber = 0
                frmStonePrint.Visible = False
            End If

            Return blnIsDraw
        Catch ex As Exception
            ' An exception is shown to the user and ends the job by returning False; the counter
            ' keeps its current value on this path.
            MessageBox.Show("Operation failed: " & ex.Message.ToString(), Application.ProductName + " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Inclusive check on the 0-based index. Any PrintRange other than AllPages, such as SomePages
    ''' or Selection, uses FromPage and ToPage.
    ''' </summary>
    Private Function fnIsInRange() As Boolean
        If PrintType = Drawing.Printing.PrintRange.AllPages Then
            Return True
        End If
        If PageNumber >= intFromPage And PageNumber <= intToPage Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' True only once the counter has passed ToPage during a range print; with AllPages nothing is
    ''' ever out of range.
    ''' </summary>
    Private Function fnIsOutOfRange() As Boolean
        If PrintType = Drawing.Printing.PrintRange.AllPages Then
            Return False
        End If
        If PageNumber > intToPage Then
            Return True
        Else
            Return False
        End If
    End Function

    Dim blnPrintFooterOnNew As Boolean = False

End Class
