''' <summary>
''' Modal one-value prompt. Cancel and Escape return Cancel; OK returns only after the blank check
''' passes.
''' </summary>
Public Class frmInputDialog
    Private modtd As New modStandard
    Private strvalidation As String
    ''' <summary>
    ''' To set the Alert message to display validation of enter data
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Validation() As String
        Get
            Return strvalidation
        End Get
        Set(ByVal value As String)
            strvalidation = value
        End Set
    End Property
    ''' <summary>
    ''' To set the TextBox to display in Need of Password.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property setAsPassword() As Boolean
        Get
            ' A PasswordChar of ChrW(0) means no masking. Assigning Nothing to a Char stores
            ' ChrW(0), so setting this to False makes it read False again.
            Return txtinput.PasswordChar <> ChrW(0)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                txtinput.PasswordChar = "*"
            Else
                txtinput.PasswordChar = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' To get input the user entered.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Result() As String
        Get
            Return txtinput.Text
        End Get
        Set(ByVal value As String)
            txtinput.Text = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Whitespace-only input counts as empty. The dialog stays open with focus back on the box,
        ' so OK is returned only with non-blank text.
        If txtinput.Text.Trim = "" Then
            MessageBox.Show(strvalidation, modtd.pbstrValidation, MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtinput.Focus()
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' To Set Textbox as Numeric field
    ''' with Textlenght : 12
    ''' with alignment : Right Alignment as Number.
    ''' </summary>
    ''' <param name="Title">To Display as form Title</param>
    ''' <param name="Prompt">To Display the enter text</param>
    ''' <param name="isNumeric">Set True while Numeric</param>
    ''' <param name="Message">To set the Alert message to display validation of enter data</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Title As String, ByVal Prompt As String, Optional ByVal isNumeric As Boolean = False, Optional ByVal Message As String = "Please Enter valid data")
        InitializeComponent()
        Me.Text = Title
        lblPrompt.Text = Prompt
        strvalidation = Message
        txtinput.Focus()
        If isNumeric Then
            With txtinput
                .OnlyNumeric = True
                ' Numeric mode replaces the designer limit of 100 characters with 12.
                .TextMaxLenght = 12
                .TextAlign = HorizontalAlignment.Right
            End With
        End If
    End Sub

    ''' <summary>
    ''' Scales by DpiX / 96, so 144 DPI gives 1.5 and anything at or below 96 DPI gives 1. It scales
    ''' only while the form's designed and current auto-scale dimensions are equal, so a form
    ''' already resized by font auto-scaling is not scaled a second time.
    ''' </summary>
    Public Sub ScaleForm(ByVal WindowsForm As Form)
        Dim scaleX As Single
        Using graphics As Graphics = WindowsForm.CreateGraphics()
            scaleX = 1.0F
            If graphics.DpiX > 96.0F Then
                scaleX = graphics.DpiX / 96.0F
            End If
            If WindowsForm.AutoScaleDimensions = WindowsForm.CurrentAutoScaleDimensions Then

                WindowsForm.Scale(scaleX)

            End If
        End Using
    End Sub

    Private Sub frmInputDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Using g As Graphics = Me.CreateGraphics()
            If g.DpiX > 96.0F Then
                ScaleForm(Me)
            End If
        End Using
    End Sub
End Class
