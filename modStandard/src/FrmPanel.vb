' Fills a cheque-style layout from a DataRow. Each text box (A/C payee mark, bearer cross line,
' amount in figures and in words, date, payee, signatory designation and name) takes its text from
' the data row. Its font and position come from the template table row whose Obj_Name matches, and
' if there is no match the box is hidden. The template table's DefaultView.RowFilter is shared
' state: it is set for each lookup and reset to empty afterwards. The constructor first reads the
' screen DPI into DpiX, which Convet needs to size panStoneRO in pixels. Load rescales the whole
' form on screens above 96 DPI.
Imports System.Math
Imports TalvaDor

Public Class FrmPanel
    ''' <summary>
    ''' Helper object supplying GetFigures, GetDecimalFigures, FormatNUM and prcHandleErrors to the
    ''' methods below.
    ''' </summary>
    Private modtd As New modStandard
    ''' <summary>
    ''' Each prcSetUp...Panel method moves this panel onto the form when it is not Nothing.
    ''' </summary>
    Private panCurrentPanel As Panel
    Private PanCurentDtlPanel As Panel

    ''' <summary>
    ''' Client height and width in pixels, computed once in the constructor through Convet and
    ''' applied to panStoneRO.
    ''' </summary>
    Private dblClientheight As Double
    Private dblClientWidth As Double
    ''' <summary>
    ''' Set from the row's ACPayeeOnly column on each fill; when False, both the A/C payee and
    ''' bearer boxes are hidden.
    ''' </summary>
    Private blnAcOnly As Boolean
    ''' <summary>
    ''' Horizontal screen DPI captured in the constructor; Convet uses it for height as well as
    ''' width.
    ''' </summary>
    Private DpiX As Integer
    ''' <summary>
    ''' Three images per two-letter code (suffixes R, L and D), all filled by prcLoadImage from the
    ''' configured image folder.
    ''' </summary>
    Private imgROR As Image
    Private ImgROL As Image
    Private imgROD As Image
    Private imgEMR As Image
    Private ImgEML As Image
    Private imgEMD As Image
    Private imgSMR As Image
    Private ImgSML As Image
    Private imgSMD As Image
    Private imgTRR As Image
    Private ImgTRL As Image
    Private imgTRD As Image
    Private imgSRR As Image
    Private ImgSRL As Image
    Private imgSRD As Image
    Private imgSER As Image
    Private ImgSEL As Image
    Private imgSED As Image
    Private imgRAR As Image
    Private ImgRAL As Image
    Private imgRAD As Image
    Private imgPRR As Image
    Private ImgPRL As Image
    Private imgPRD As Image
    Private imgPER As Image
    Private ImgPEL As Image
    Private imgPED As Image
    Private imgOVR As Image
    Private ImgOVL As Image
    Private imgOVD As Image
    Private imgMAR As Image
    Private ImgMAL As Image
    Private imgMAD As Image
    Private imgMQR As Image
    Private ImgMQL As Image
    Private imgMQD As Image
    Private imgCUR As Image
    Private ImgCUL As Image
    Private imgCUD As Image

    ''' <summary>
    ''' Overwritten from the RulerWidth and RulerHeight columns each time a row is filled, so the
    ''' public properties reflect the last row shown.
    ''' </summary>
    Private dblRulerHeight As Double
    Private dblRulerWidth As Double


    ''' <summary>
    ''' Integer codes kept as fields; intIGI and intGIA are compared with the Stkp_CertID column in
    ''' fnSteSghape.
    ''' </summary>
    Private intRO As Integer = 209
    Private intEM As Integer = 213
    Private intSM As Integer = 341
    Private intTR As Integer = 216
    Private intSR As Integer = 221
    Private intSE As Integer = 218
    Private intRA As Integer = 219
    Private intPR As Integer = 214
    Private intPE As Integer = 211
    Private intOV As Integer = 215
    Private intMQ As Integer = 212
    Private intCU As Integer = 220
    Private intIGI As Integer = 236
    Private intGIA As Integer = 237
    Private intChoice As Integer = 405
    Private intNa As Integer = 1025


    ''' <summary>
    ''' Unit of the size passed to the constructor; Convet converts it to pixels.
    ''' </summary>
    Public Enum units
        cm
        Inches
    End Enum


    ''' <summary>
    ''' Exposes panStoneRO typed as Object, so callers must cast it back to Panel.
    ''' </summary>
    Public ReadOnly Property GetStonePanel() As Object
        Get
            Return panStoneRO
        End Get
    End Property


    Public Property RulerHeight() As Double
        Get
            Return dblRulerHeight
        End Get
        Set(ByVal value As Double)
            dblRulerHeight = value
        End Set
    End Property


    Public Property RulerWidth() As Double
        Get
            Return dblRulerWidth
        End Get
        Set(ByVal value As Double)
            dblRulerWidth = value
        End Set
    End Property

    ''' <summary>
    ''' Calls the row overload for every row and passes the same table as the template source, so
    ''' the table must also hold the Obj_* template rows. Each row overwrites the same text boxes,
    ''' so the last row is what stays on screen. The loop walks dt.Rows, not DefaultView, so the
    ''' RowFilter changes made during each call do not change which rows are visited. A table that
    ''' is Nothing or has no rows does nothing.
    ''' </summary>
    Public Sub prcFillStonePanel(ByVal dt As DataTable)
        Dim i As Integer

        If Not (dt Is Nothing) Then
            If dt.Rows.Count > 0 Then
                For i = 0 To dt.Rows.Count - 1
                    prcFillStonePanel(dt.Rows(i), dt)
                Next
            End If
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Needs the row columns RulerWidth, RulerHeight, ACPayeeOnly, Amount, Cheque Date, Paid To,
    ''' SignDesig and SignName. It also needs template columns Obj_Name, Obj_Top, Obj_Left,
    ''' Obj_FontName, Obj_FontSize and Obj_FontStyle. Values are converted implicitly, so a DBNull
    ''' in a numeric or boolean column throws InvalidCastException. A Nothing template table leaves
    ''' fonts and positions as they were and keeps every box visible.
    ''' </summary>
    Public Sub prcFillStonePanel(ByVal dr As DataRow, ByVal dtTemplateData As DataTable)
        Dim Fnt As Font
        Dim FntStyle As FontStyle
        Dim FntName As String
        Dim FntSize As Single
        Dim FntVerAlign As Integer
        Dim FntTop As Integer
        Dim FntLeft As Integer

        ' Suffix words appended straight after the words returned by GetFigures and
        ' GetDecimalFigures, so spacing between the parts depends on that returned text.
        Dim StrRs As String = "RUPEES"
        Dim StrPaise As String = "PAISA"

        If dr Is Nothing Then
            Exit Sub
        End If

        ' Clears every box first so text from a previously filled row cannot remain in a box this
        ' row leaves hidden.
        txtAcOnly.Text = ""
        txtAmount.Text = ""
        txtAmounttext.Text = ""
        txtBarer.Text = ""
        txtDate.Text = ""
        txtPaidTo.Text = ""
        txtSignDesig.Text = ""
        txtSignName.Text = ""

        ' Every box is made visible again because an earlier fill may have hidden it; each field
        ' below decides its own visibility afresh.
        TabControl1.Visible = True
        panStoneRO.Visible = True
        txtAcOnly.Visible = True
        txtAmount.Visible = True
        txtAmounttext.Visible = True
        txtBarer.Visible = True
        txtDate.Visible = True
        txtPaidTo.Visible = True
        txtSignDesig.Visible = True
        txtSignName.Visible = True

        With dr
            dblRulerWidth = .Item("RulerWidth")
            dblRulerHeight = .Item("RulerHeight")

            blnAcOnly = .Item("ACPayeeOnly")
            ' Only the A/C payee case shows the payee mark and the bearer cross line; the Else
            ' branch hides both.
            If blnAcOnly Then
                txtAcOnly.Text = UCase("A/C Payee")
                If Not (dtTemplateData Is Nothing) Then
                    ' The filter is cleared and then set to an exact Obj_Name match. Only Rows(0)
                    ' of the filtered copy is read, so duplicate template rows after the first are
                    ' ignored.
                    dtTemplateData.DefaultView.RowFilter = ""
                    dtTemplateData.DefaultView.RowFilter = "Obj_Name = 'ACPayee'"
                    If dtTemplateData.DefaultView.ToTable.Rows.Count > 0 Then
                        FntTop = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_Top")
                        FntLeft = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_Left")
                        FntName = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontName")
                        FntSize = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontSize")
                        ' Obj_FontStyle uses the FontStyle enum's own numbers: 0 Regular, 1 Bold,
                        ' 2 Italic, 4 Underline, 8 Strikeout. A value matching no branch, such as
                        ' 3, leaves FntStyle unchanged. It keeps whatever an earlier field in this
                        ' call set, or Regular for the first field.
                        FntVerAlign = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontStyle")

                        If FntVerAlign = 1 Then
                            FntStyle = FontStyle.Bold
                        ElseIf FntVerAlign = 2 Then
                            FntStyle = FontStyle.Italic
                        ElseIf FntVerAlign = 0 Then
                            FntStyle = FontStyle.Regular
                        ElseIf FntVerAlign = 8 Then
                            FntStyle = FontStyle.Strikeout
                        ElseIf FntVerAlign = 4 Then
                            FntStyle = FontStyle.Underline
                        End If

                        Fnt = New Font(FntName, FntSize, FntStyle)
                        ' prcSetFont swaps in the new font and disposes the one it replaces when
                        ' that is allowed.
                        prcSetFont(txtAcOnly, Fnt)
                        ' Obj_Top and Obj_Left are used directly as pixel coordinates within the
                        ' box's container.
                        txtAcOnly.Top = FntTop
                        txtAcOnly.Left = FntLeft
                    Else
                        ' With no template row the box is hidden, though its text is already set.
                        txtAcOnly.Visible = False
                    End If
                    ' Resets the filter so later lookups and any other user of DefaultView see all
                    ' rows again.
                    dtTemplateData.DefaultView.RowFilter = ""
                End If


                ' The bearer box gets a run of X characters and is laid out from the
                ' BearerCrossline template row in the same way as the payee mark.
                txtBarer.Text = "XXXXXXX"
                If Not (dtTemplateData Is Nothing) Then
                    dtTemplateData.DefaultView.RowFilter = ""
                    dtTemplateData.DefaultView.RowFilter = "Obj_Name = 'BearerCrossline'"
                    If dtTemplateData.DefaultView.ToTable.Rows.Count > 0 Then
                        FntTop = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_Top")
                        FntLeft = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_Left")
                        FntName = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontName")
                        FntSize = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontSize")
                        FntVerAlign = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontStyle")

                        If FntVerAlign = 1 Then
                            FntStyle = FontStyle.Bold
                        ElseIf FntVerAlign = 2 Then
                            FntStyle = FontStyle.Italic
                        ElseIf FntVerAlign = 0 Then
                            FntStyle = FontStyle.Regular
                        ElseIf FntVerAlign = 8 Then
                            FntStyle = FontStyle.Strikeout
                        ElseIf FntVerAlign = 4 Then
                            FntStyle = FontStyle.Underline
                        End If

                        Fnt = New Font(FntName, FntSize, FntStyle)
                        prcSetFont(txtBarer, Fnt)
                        txtBarer.Top = FntTop
                        txtBarer.Left = FntLeft
                    Else
                        txtBarer.Visible = False
                    End If
                    dtTemplateData.DefaultView.RowFilter = ""
                End If

            Else
                txtAcOnly.Visible = False
                txtBarer.Visible = False
            End If

            ' Three asterisks are placed before the amount figures; the number's text comes from
            ' the column value's default string conversion.
            txtAmount.Text = "***" & .Item("Amount")
            If Not (dtTemplateData Is Nothing) Then
                dtTemplateData.DefaultView.RowFilter = ""
                dtTemplateData.DefaultView.RowFilter = "Obj_Name = 'Amount'"
                If dtTemplateData.DefaultView.ToTable.Rows.Count > 0 Then
                    FntTop = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_Top")
                    FntLeft = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_Left")
                    FntName = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontName")
                    FntSize = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontSize")
                    FntVerAlign = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontStyle")

                    If FntVerAlign = 1 Then
                        FntStyle = FontStyle.Bold
                    ElseIf FntVerAlign = 2 Then
                        FntStyle = FontStyle.Italic
                    ElseIf FntVerAlign = 0 Then
                        FntStyle = FontStyle.Regular
                    ElseIf FntVerAlign = 8 Then
                        FntStyle = FontStyle.Strikeout
                    ElseIf FntVerAlign = 4 Then
                        FntStyle = FontStyle.Underline
                    End If

                    Fnt = New Font(FntName, FntSize, FntStyle)
                    prcSetFont(txtAmount, Fnt)
                    txtAmount.Top = FntTop
                    txtAmount.Left = FntLeft
                Else
                    txtAmount.Visible = False
                End If
                dtTemplateData.DefaultView.RowFilter = ""
            End If

            Dim stramt1 As String
            ' Rounds to two places and splits the text at a period, which assumes the current
            ' culture writes the decimal point as '.'. For example 1234.5 gives amt1 "1234" and
            ' amt2 "50", the paise as two digits. A whole amount such as 1250 has no point and takes
            ' the rupees-only branch.
            Dim amt As String = Math.Round(.Item("Amount"), 2)
            Dim amt1 As String
            Dim amt2 As String
            If amt.ToString.IndexOf(".") <> -1 Then
                amt1 = amt.ToString.Substring(0, amt.ToString.IndexOf("."))
                amt2 = amt.ToString.Substring(amt.ToString.IndexOf(".") + 1).PadRight(2, "0"c)
            Else
                amt1 = amt
                amt2 = ""
            End If

            ' The Val check sends an all-zero fraction such as "00" to the rupees-only text. For
            ' 1234.5 the result is GetFigures("1234") & "RUPEES AND" & GetDecimalFigures("50") &
            ' "PAISA ONLY", all upper-cased.
            If amt.ToString.IndexOf(".") <> -1 Then

                If Val(amt2) > 0 Then
                    txtAmounttext.Text = UCase(modtd.GetFigures(amt1)) & StrRs & " AND" & UCase(modtd.GetDecimalFigures(amt2)) & StrPaise & " ONLY"
                Else
                    txtAmounttext.Text = UCase(modtd.GetFigures(amt1)) & StrRs & " ONLY"
                End If
            Else
                txtAmounttext.Text = UCase(modtd.GetFigures(amt1)) & StrRs & " ONLY"
            End If

            If Not (dtTemplateData Is Nothing) Then
                dtTemplateData.DefaultView.RowFilter = ""
                dtTemplateData.DefaultView.RowFilter = "Obj_Name = 'AmountINWords'"
                If dtTemplateData.DefaultView.ToTable.Rows.Count > 0 Then
                    FntTop = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_Top")
                    FntLeft = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_Left")
                    FntName = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontName")
                    FntSize = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontSize")
                    FntVerAlign = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontStyle")

                    If FntVerAlign = 1 Then
                        FntStyle = FontStyle.Bold
                    ElseIf FntVerAlign = 2 Then
                        FntStyle = FontStyle.Italic
                    ElseIf FntVerAlign = 0 Then
                        FntStyle = FontStyle.Regular
                    ElseIf FntVerAlign = 8 Then
                        FntStyle = FontStyle.Strikeout
                    ElseIf FntVerAlign = 4 Then
                        FntStyle = FontStyle.Underline
                    End If

                    Fnt = New Font(FntName, FntSize, FntStyle)
                    prcSetFont(txtAmounttext, Fnt)
                    txtAmounttext.Top = FntTop
                    txtAmounttext.Left = FntLeft
                Else
                    txtAmounttext.Visible = False
                End If
                dtTemplateData.DefaultView.RowFilter = ""
            End If

            ' The date text comes straight from the column's string conversion, so its format is
            ' whatever that conversion produces.
            txtDate.Text = .Item("Cheque Date")
            If Not (dtTemplateData Is Nothing) Then
                dtTemplateData.DefaultView.RowFilter = ""
                dtTemplateData.DefaultView.RowFilter = "Obj_Name = 'ChqDate'"
                If dtTemplateData.DefaultView.ToTable.Rows.Count > 0 Then
                    FntTop = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_Top")
                    FntLeft = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_Left")
                    FntName = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontName")
                    FntSize = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontSize")
                    FntVerAlign = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontStyle")

                    If FntVerAlign = 1 Then
                        FntStyle = FontStyle.Bold
                    ElseIf FntVerAlign = 2 Then
                        FntStyle = FontStyle.Italic
                    ElseIf FntVerAlign = 0 Then
                        FntStyle = FontStyle.Regular
                    ElseIf FntVerAlign = 8 Then
                        FntStyle = FontStyle.Strikeout
                    ElseIf FntVerAlign = 4 Then
                        FntStyle = FontStyle.Underline
                    End If
                    Fnt = New Font(FntName, FntSize, FntStyle)
                    prcSetFont(txtDate, Fnt)
                    txtDate.Top = FntTop
                    txtDate.Left = FntLeft
                Else
                    txtDate.Visible = False
                End If
                dtTemplateData.DefaultView.RowFilter = ""
            End If

            ' The payee name is upper-cased; the signatory designation and name below are shown as
            ' stored.
            txtPaidTo.Text = UCase(.Item("Paid To"))
            If Not (dtTemplateData Is Nothing) Then
                dtTemplateData.DefaultView.RowFilter = ""
                dtTemplateData.DefaultView.RowFilter = "Obj_Name = 'PAID_TO'"
                If dtTemplateData.DefaultView.ToTable.Rows.Count > 0 Then
                    FntTop = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_Top")
                    FntLeft = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_Left")
                    FntName = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontName")
                    FntSize = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontSize")
                    FntVerAlign = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontStyle")

                    If FntVerAlign = 1 Then
                        FntStyle = FontStyle.Bold
                    ElseIf FntVerAlign = 2 Then
                        FntStyle = FontStyle.Italic
                    ElseIf FntVerAlign = 0 Then
                        FntStyle = FontStyle.Regular
                    ElseIf FntVerAlign = 8 Then
                        FntStyle = FontStyle.Strikeout
                    ElseIf FntVerAlign = 4 Then
                        FntStyle = FontStyle.Underline
                    End If
                    Fnt = New Font(FntName, FntSize, FntStyle)
                    prcSetFont(txtPaidTo, Fnt)
                    txtPaidTo.Top = FntTop
                    txtPaidTo.Left = FntLeft
                Else
                    txtPaidTo.Visible = False
                End If
                dtTemplateData.DefaultView.RowFilter = ""
            End If

            txtSignDesig.Text = .Item("SignDesig")
            If Not (dtTemplateData Is Nothing) Then
                dtTemplateData.DefaultView.RowFilter = ""
                dtTemplateData.DefaultView.RowFilter = "Obj_Name = 'SignDesig'"
                If dtTemplateData.DefaultView.ToTable.Rows.Count > 0 Then
                    FntTop = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_Top")
                    FntLeft = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_Left")
                    FntName = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontName")
                    FntSize = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontSize")
                    FntVerAlign = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontStyle")

                    If FntVerAlign = 1 Then
                        FntStyle = FontStyle.Bold
                    ElseIf FntVerAlign = 2 Then
                        FntStyle = FontStyle.Italic
                    ElseIf FntVerAlign = 0 Then
                        FntStyle = FontStyle.Regular
                    ElseIf FntVerAlign = 8 Then
                        FntStyle = FontStyle.Strikeout
                    ElseIf FntVerAlign = 4 Then
                        FntStyle = FontStyle.Underline
                    End If
                    Fnt = New Font(FntName, FntSize, FntStyle)
                    prcSetFont(txtSignDesig, Fnt)
                    txtSignDesig.Top = FntTop
                    txtSignDesig.Left = FntLeft
                Else
                    txtSignDesig.Visible = False
                End If
                dtTemplateData.DefaultView.RowFilter = ""
            End If

            txtSignName.Text = .Item("SignName")
            If Not (dtTemplateData Is Nothing) Then
                dtTemplateData.DefaultView.RowFilter = ""
                dtTemplateData.DefaultView.RowFilter = "Obj_Name = 'SignName'"
                If dtTemplateData.DefaultView.ToTable.Rows.Count > 0 Then
                    FntTop = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_Top")
                    FntLeft = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_Left")
                    FntName = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontName")
                    FntSize = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontSize")
                    FntVerAlign = dtTemplateData.DefaultView.ToTable.Rows(0).Item("Obj_FontStyle")

                    If FntVerAlign = 1 Then
                        FntStyle = FontStyle.Bold
                    ElseIf FntVerAlign = 2 Then
                        FntStyle = FontStyle.Italic
                    ElseIf FntVerAlign = 0 Then
                        FntStyle = FontStyle.Regular
                    ElseIf FntVerAlign = 8 Then
                        FntStyle = FontStyle.Strikeout
                    ElseIf FntVerAlign = 4 Then
                        FntStyle = FontStyle.Underline
                    End If

                    Fnt = New Font(FntName, FntSize, FntStyle)
                    prcSetFont(txtSignName, Fnt)
                    txtSignName.Top = FntTop
                    txtSignName.Left = FntLeft
                Else
                    txtSignName.Visible = False
                End If
                dtTemplateData.DefaultView.RowFilter = ""
            End If
            '--------------------------------------------------------- Release The Resource held by the With statement
        End With
        ' The same row is then passed on to prcUpdatebyShape and SetUpDetails after all text boxes
        ' are laid out.
        prcUpdatebyShape(dr)
        SetUpDetails(dr)

        Exit Sub
    End Sub

    ''' <summary>
    ''' Writes an amount as Indian-grouped numerals, not words. Each place digit is taken by scaling
    ''' with a negative power of ten, applying Int and subtracting ten times the next higher result.
    ''' For 1234567.89 the digits come out as ten-lakh 1, lakh 2, ten-thousand 3, thousand 4,
    ''' hundreds 567 and paise 89. That gives "12 LAKH 34 THOUSAND 567 AND PAISE 89 ONLY". The
    ''' locals are Object, so arithmetic and comparisons are late-bound. Any exception returns an
    ''' empty string.
    ''' </summary>
    Public Function fnConvertNumbetToText(ByVal dblAmount As Double) As String
        Dim lngCr As Object
        Dim lngLk As Object
        Dim lngTh As Object
        Dim lngHu As Object
        Dim lngTe As Object
        Dim lngRem As Object
        Dim lngTemp As Object
        Dim lngTemp1 As Object
        Dim lngTenLakh As Object
        Dim lngLakh As Object
        Dim lngTenThousand As Object
        Dim lngThousand As Object
        Dim lngHundred As Object
        Dim lngTen As Object
        Dim dblRem As Object
        Dim strAmount As String
        Dim decTemp As Object
        Dim lngPaise As Object
        Dim lngTemp2 As Object

        Try
            dblRem = dblAmount
            lngTemp = Int(dblRem)

            ' lngCr holds the tens-of-crores digit and lngLk the crores digit (lngTemp1 is the
            ' whole crore count). Names below follow the same shifted pattern, so read each
            ' variable by the power of ten it is scaled with.
            lngCr = Int(lngTemp * 0.00000001)
            lngTemp1 = Int(lngTemp * 0.0000001)
            lngLk = lngTemp1 - (lngCr * 10)

            lngTh = Int(lngTemp * 0.000001)
            lngTenLakh = lngTh - (lngTemp1 * 10)

            lngHu = Int(lngTemp * 0.00001)
            lngLakh = lngHu - (lngTh * 10)

            lngTe = Int(lngTemp * 0.0001)
            lngTenThousand = lngTe - (lngHu * 10)

            lngTh = Int(lngTemp * 0.001)
            lngThousand = lngTh - (lngTe * 10)

            lngHu = Int(lngTemp * 0.01)
            lngHundred = lngHu - (lngTh * 10)

            lngTe = Int(lngTemp * 0.1)
            lngTen = lngTe - (lngHu * 10)

            lngRem = lngTemp - (lngTe * 10)
            ' Paise are the fractional part times 100, rounded, e.g. 0.8899… becomes 89. Only
            ' decTemp is printed; lngPaise and lngTemp2 hold its tens and units digits.
            decTemp = Math.Round((dblRem - Int(dblRem)) * 100)
            lngPaise = Int(decTemp / 10)
            lngTemp2 = decTemp - (Int(lngPaise * 10))

            strAmount = ""
            ' The three Crore tests cover tens-only, units-only and both, printing the two-digit
            ' crore count with the word Crore.
            If lngCr > 0 And lngLk = 0 Then
                strAmount = strAmount & " " & (lngCr * 10).ToString() & " Crore"
            End If
            If lngLk > 0 And lngCr = 0 Then
                strAmount = strAmount & " " & lngLk.ToString() & " Crore"
            End If
            If lngCr > 0 And lngLk > 0 Then
                strAmount = strAmount & " " & (lngCr * 10 + lngLk).ToString() & " Crore"
            End If
            ' The Lakh tests combine the ten-lakh and lakh digits the same way: 1,000,000 prints
            ' "10 Lakh" and 1,200,000 prints "12 Lakh". When both digits are zero nothing is
            ' added.
            If lngTenLakh > 0 And lngLakh = 0 Then
                strAmount = strAmount & " " & (lngTenLakh * 10).ToString() & " Lakh"
            End If
            If lngLakh > 0 And lngTenLakh = 0 Then
                strAmount = strAmount & " " & lngLakh.ToString() & " Lakh"
            End If
            If lngTenLakh = 1 And lngLakh > 0 Then
                strAmount = strAmount & " " & (lngTenLakh * 10 + lngLakh).ToString() & " Lakh"
            End If
            If lngTenLakh > 1 And lngLakh > 0 Then
                strAmount = strAmount & " " & (lngTenLakh * 10 + lngLakh).ToString() & " Lakh"
            End If

            ' A ten-thousands digit of 1 always prints, even with a zero thousands digit, so 10000
            ' gives "10 Thousand". The other three tests cover the remaining non-zero pairs.
            If lngTenThousand = 1 And lngThousand >= 0 Then
                strAmount = strAmount & " " & (lngTenThousand * 10 + lngThousand).ToString() & " Thousand"
            End If
            If lngTenThousand > 1 And lngThousand = 0 Then
                strAmount = strAmount & " " & (lngTenThousand * 10).ToString() & " Thousand"
            End If
            If lngTenThousand = 0 And lngThousand > 0 Then
                strAmount = strAmount & " " & lngThousand.ToString() & " Thousand"
            End If
            If lngTenThousand > 1 And lngThousand > 0 Then
                strAmount = strAmount & " " & (lngTenThousand * 10 + lngThousand).ToString() & " Thousand"
            End If

            ' The last three digits are printed as a single number, and only when they are not all
            ' zero.
            If lngHundred * 100 + lngTen * 10 + lngRem > 0 Then
                strAmount = strAmount & " " & (lngHundred * 100 + lngTen * 10 + lngRem).ToString()
            End If

            If decTemp > 0 Then
                strAmount = strAmount & " AND Paise " & decTemp.ToString()
            End If
            ' An amount of zero with no paise still yields "ONLY". The final Replace turns any
            ' hyphen into a space after upper-casing.
            strAmount = strAmount & " ONLY "

            Return Trim(Replace(UCase(strAmount), "-", " "))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Assigns the new font and disposes the old one only when it is a different object, the
    ''' control has a parent, and it is not the parent's Font. A control with no font of its own
    ''' shares its parent's Font object, which must stay alive. A control without a parent keeps its
    ''' old font undisposed.
    ''' </summary>
    Private Sub prcSetFont(ByVal ctl As Control, ByVal fnt As Font)
        Dim fntOld As Font = ctl.Font
        ctl.Font = fnt
        If fntOld IsNot fnt AndAlso ctl.Parent IsNot Nothing AndAlso fntOld IsNot ctl.Parent.Font Then fntOld.Dispose()
    End Sub

    ''' <summary>
    ''' Returns at once when the row is Nothing; the With block is where row-based detail setup
    ''' sits.
    ''' </summary>
    Private Sub SetUpDetails(ByVal dr As DataRow)

        If dr Is Nothing Then Exit Sub

        With dr
        End With
    End Sub

    ''' <summary>
    ''' Like SetUpDetails, it checks the row for Nothing and then returns.
    ''' </summary>
    Private Sub prcUpdatebyShape(ByVal dr As DataRow)
        Dim Shape As String

        If dr Is Nothing Then
            Exit Sub
        End If

        Exit Sub
    End Sub

    ''' <summary>
    ''' This and the eleven prcSetUp...Panel methods after it share one body. Each ignores the row
    ''' apart from the Nothing check, then sets panCurrentPanel.Parent to this form. That adds the
    ''' panel to the form's controls and takes it out of any earlier container.
    ''' </summary>
    Private Sub prcSetUpRoundPanel(ByVal dr As DataRow)

        If dr Is Nothing Then
            Exit Sub
        End If

        With dr
            If Not panCurrentPanel Is Nothing Then panCurrentPanel.Parent = Me
        End With
    End Sub

    Private Sub prcSetUpEMPanel(ByVal dr As DataRow)

        If dr Is Nothing Then
            Exit Sub
        End If

        With dr
            If Not panCurrentPanel Is Nothing Then panCurrentPanel.Parent = Me
        End With
    End Sub

    Private Sub prcSetUpSEPanel(ByVal dr As DataRow)
        If dr Is Nothing Then
            Exit Sub
        End If

        With dr
            If Not panCurrentPanel Is Nothing Then panCurrentPanel.Parent = Me
        End With
    End Sub

    Private Sub prcSetUpRAPanel(ByVal dr As DataRow)
        If dr Is Nothing Then
            Exit Sub
        End If

        With dr
            If Not panCurrentPanel Is Nothing Then panCurrentPanel.Parent = Me
        End With
    End Sub

    Private Sub prcSetUpPRPanel(ByVal dr As DataRow)
        If dr Is Nothing Then
            Exit Sub
        End If

        With dr
            If Not panCurrentPanel Is Nothing Then panCurrentPanel.Parent = Me
        End With
    End Sub

    Private Sub prcSetUpPEPanel(ByVal dr As DataRow)
        If dr Is Nothing Then
            Exit Sub
        End If

        With dr
            If Not panCurrentPanel Is Nothing Then panCurrentPanel.Parent = Me
        End With
    End Sub

    Private Sub prcSetUpOVPanel(ByVal dr As DataRow)
        If dr Is Nothing Then
            Exit Sub
        End If

        With dr
            If Not panCurrentPanel Is Nothing Then panCurrentPanel.Parent = Me
        End With
    End Sub

    Private Sub prcSetUpMQPanel(ByVal dr As DataRow)
        If dr Is Nothing Then
            Exit Sub
        End If

        With dr
            If Not panCurrentPanel Is Nothing Then panCurrentPanel.Parent = Me
        End With
    End Sub

    Private Sub prcSetUpCUPanel(ByVal dr As DataRow)
        If dr Is Nothing Then
            Exit Sub
        End If

        With dr
            If Not panCurrentPanel Is Nothing Then panCurrentPanel.Parent = Me
        End With
    End Sub

    Private Sub prcSetUpSRPanel(ByVal dr As DataRow)
        If dr Is Nothing Then
            Exit Sub
        End If

        With dr
            If Not panCurrentPanel Is Nothing Then panCurrentPanel.Parent = Me
        End With
    End Sub

    Private Sub prcSetUpTRPanel(ByVal dr As DataRow)
        If dr Is Nothing Then
            Exit Sub
        End If

        With dr
            If Not panCurrentPanel Is Nothing Then panCurrentPanel.Parent = Me
        End With
    End Sub

    Private Sub prcSetUpSMPanel(ByVal dr As DataRow)
        If dr Is Nothing Then
            Exit Sub
        End If

        With dr
            If Not panCurrentPanel Is Nothing Then panCurrentPanel.Parent = Me
        End With
    End Sub

    ''' <summary>
    ''' Reads the folder from the imagePath app setting and appends file names directly, so the
    ''' setting must end with a path separator. The first failure, such as a missing key or file,
    ''' jumps to the handler. That leaves the later image fields Nothing and reports the error
    ''' through prcHandleErrors. Image.FromFile keeps each file open until its image is disposed.
    ''' </summary>
    Private Sub prcLoadImage()

        Try
            Dim ar As Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
            Dim ImgPath As String = ar.GetValue("imagePath", GetType(String))

            ' The RO set, like the TR and CU sets, is loaded from the CU files. Each D image reads
            ' the same file as its L image but is a separate Image object.
            imgROR = Image.FromFile(ImgPath & "CU_Right.jpg")
            ImgROL = Image.FromFile(ImgPath & "CU_Left.jpg")
            imgROD = Image.FromFile(ImgPath & "CU_Left.jpg")

            imgEMR = Image.FromFile(ImgPath & "EM_Right.jpg")
            ImgEML = Image.FromFile(ImgPath & "EM_Left.jpg")
            imgEMD = Image.FromFile(ImgPath & "EM_Left.jpg")

            imgTRR = Image.FromFile(ImgPath & "CU_Right.jpg")
            ImgTRL = Image.FromFile(ImgPath & "CU_Left.jpg")
            imgTRD = Image.FromFile(ImgPath & "CU_Left.jpg")

            imgSRR = Image.FromFile(ImgPath & "SR_Right.jpg")
            ImgSRL = Image.FromFile(ImgPath & "SR_Left.jpg")
            imgSRD = Image.FromFile(ImgPath & "SR_Left.jpg")

            imgSER = Image.FromFile(ImgPath & "SE_Right.jpg")
            ImgSEL = Image.FromFile(ImgPath & "SE_Left.jpg")
            imgSED = Image.FromFile(ImgPath & "SE_Left.jpg")

            imgRAR = Image.FromFile(ImgPath & "RA_Right.jpg")
            ImgRAL = Image.FromFile(ImgPath & "RA_Left.jpg")
            imgRAD = Image.FromFile(ImgPath & "RA_Left.jpg")

            imgPRR = Image.FromFile(ImgPath & "PR_Right.jpg")
            ImgPRL = Image.FromFile(ImgPath & "PR_Left.jpg")
            imgPRD = Image.FromFile(ImgPath & "PR_Left.jpg")

            imgPER = Image.FromFile(ImgPath & "PE_Right.jpg")
            ImgPEL = Image.FromFile(ImgPath & "PE_Left.jpg")
            imgPED = Image.FromFile(ImgPath & "PE_Left.jpg")

            imgOVR = Image.FromFile(ImgPath & "OV_Right.jpg")
            ImgOVL = Image.FromFile(ImgPath & "OV_Left.jpg")
            imgOVD = Image.FromFile(ImgPath & "OV_Left.jpg")

            imgMQR = Image.FromFile(ImgPath & "MQ_Right.jpg")
            ImgMQL = Image.FromFile(ImgPath & "MQ_Left.jpg")
            imgMQD = Image.FromFile(ImgPath & "MQ_Left.jpg")

            imgCUR = Image.FromFile(ImgPath & "CU_Right.jpg")
            ImgCUL = Image.FromFile(ImgPath & "CU_Left.jpg")
            imgCUD = Image.FromFile(ImgPath & "CU_Left.jpg")

        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub

    Private Sub TabPage2_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    ''' <summary>
    ''' InitializeComponent must run first so panStoneRO exists. DpiX must be read before the two
    ''' Convet calls, which use it. At 96 DPI a height of 3.5 and width of 8 inches become 336 by
    ''' 768 pixels. Assigning the Double size to the Integer Height and Width rounds it.
    ''' </summary>
    Public Sub New(ByVal blnPrintLogo As Boolean, ByVal Height As Double, ByVal width As Double, ByVal unit As units)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim g As Drawing.Graphics = Me.CreateGraphics
        ' Graphics.DpiX is a Single, so storing it in the Integer field rounds it.
        DpiX = g.DpiX
        g.Dispose()

        dblClientheight = Convet(Height, unit)
        dblClientWidth = Convet(width, unit)

        panStoneRO.Height = dblClientheight
        panStoneRO.Width = dblClientWidth

        panStoneRO.Visible = True
    End Sub

    ''' <summary>
    ''' Converts a length to pixels. At 96 DPI, 3 inches gives 288. The cm branch multiplies by DpiX
    ''' / 2.54, so 2.54 cm gives 96 at 96 DPI. Any other unit is returned unchanged.
    ''' </summary>
    Public Function Convet(ByVal dbl As Double, ByVal unit As units)
        Select Case unit
            Case units.cm
                Convet = dbl * (DpiX / 2.54)
            Case units.Inches
                Convet = dbl * DpiX
            Case Else
                Convet = dbl
        End Select
    End Function

    ''' <summary>
    ''' Chooses a 11.25-pixel bold font and shape text by the row's Stkp_CertID. The intGIA code
    ''' gets Arial, while the intIGI code and any other value get Times New Roman. The shape is
    ''' upper-cased only for the two matched codes. A Nothing row throws NullReferenceException at
    ''' the first column access.
    ''' </summary>
    Private Sub fnSteSghape(ByVal dr As DataRow)
        Dim Fnt As Font
        Dim STRshape As String

        With dr
            Select Case .Item("Stkp_CertID")
                Case intIGI
                    Fnt = New Font("Times New Roman", 11.25, FontStyle.Bold, GraphicsUnit.Pixel)
                    STRshape = .Item("Shape").ToString.ToUpper
                Case intGIA
                    Fnt = New Font("Arial", 11.25, FontStyle.Bold, GraphicsUnit.Pixel)
                    STRshape = .Item("Shape").ToString.ToUpper
                Case Else
                    Fnt = New Font("Times New Roman", 11.25, FontStyle.Bold, GraphicsUnit.Pixel)
                    STRshape = .Item("Shape").ToString

            End Select
        End With
    End Sub
    ''' <summary>
    ''' When Stkp_AvgDia is positive it returns minimum and maximum diameter as "min mm,max mm".
    ''' Otherwise, including zero, it returns length, width and the L/W ratio. Each value passes
    ''' through modtd.FormatNUM and is printed with two decimals, so 6.5 after FormatNUM prints as
    ''' 6.50.
    ''' </summary>
    Private Function fnGetDiaValeue(ByVal dr As DataRow) As String
        Dim strDiaValue As String = ""
        With dr
            If .Item("Stkp_AvgDia") > 0 Then
                strDiaValue = modtd.FormatNUM(.Item("Stkp_DiaMin"), 2).ToString("#0.00") & " mm," & modtd.FormatNUM(.Item("Stkp_DiaMax"), 2).ToString("#0.00") & " mm"
            Else
                strDiaValue = modtd.FormatNUM(.Item("Stkp_Length"), 2).ToString("#0.00") & " mm," & modtd.FormatNUM(.Item("Stkp_Width"), 2).ToString("#0.00") & " mm,(L/W " & modtd.FormatNUM(.Item("Stkp_LWRatio"), 2).ToString("#0.00") & ")"
            End If


        End With
        Return strDiaValue
    End Function

    ''' <summary>
    ''' Scales a form by the screen's horizontal DPI over 96, so 144 DPI gives a factor of 1.5. The
    ''' factor is set only when DpiX exceeds 96, and FrmPanel_Load calls this only in that case.
    ''' </summary>
    Public Sub ScaleForm(ByVal WindowsForm As Form)
        Dim ScalingFactor As Single

        Using g As Graphics = WindowsForm.CreateGraphics
            Dim ScalingRatio As Single = 1

            'Find the Scaling factor that scales from 96 DPI to the Screen's DPI
            If g.DpiX > 96 Then
                'Get Scaling Factor
                ScalingFactor = g.DpiX / 96
            End If

            'Just one check that the Current Scaling values have not
            'been changed from the Design scalings
            If WindowsForm.AutoScaleDimensions = WindowsForm.CurrentAutoScaleDimensions Then
                ' Form.Scale applies the factor to the form and its child controls. This runs only
                ' while the current auto-scale dimensions still equal the design values, meaning
                ' WinForms has not already scaled the form.
                WindowsForm.Scale(ScalingFactor)
            End If
        End Using


    End Sub

    ''' <summary>
    ''' Checks the DPI itself before calling ScaleForm, so forms on 96-DPI screens are left at their
    ''' design size.
    ''' </summary>
    Private Sub FrmPanel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Using g As Graphics = CreateGraphics()
            If g.DpiX > 96 Then
                ScaleForm(Me)
            End If
        End Using
    End Sub
End Class
