''' <summary>
''' A user control that lets the user choose, replace or clear an image file shown in a picture box,
''' and scale that box by a zoom percentage. The path is kept in a private field and copied to the
''' picture box's ImageLocation by the imagePath property and by both button handlers. Replacing or
''' removing an image that is already set asks for Yes/No confirmation. Paint events from the
''' picture box are passed on through ImgPaint.
''' </summary>
<System.ComponentModel.Designer("System.Windows.Forms.Design.ParentControlDesigner,System.Design", GetType(System.ComponentModel.Design.IDesigner))> _
Public Class ImagePicker

    Private strimagePath As String
    Public Event ImgPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    Public Property imagePath() As String
        Get
            imagePath = strimagePath
        End Get
        Set(ByVal value As String)
            strimagePath = value
            Img.ImageLocation = value
        End Set
    End Property

    Public Property ShowBrowse() As Boolean
        Get
            ShowBrowse = btnBrowse.Visible
        End Get
        Set(ByVal Value As Boolean)
            btnBrowse.Visible = Value
        End Set
    End Property

    Public Property ShowRemove() As Boolean
        Get
            ShowRemove = btnRemove.Visible
        End Get
        Set(ByVal Value As Boolean)
            btnRemove.Visible = Value
        End Set
    End Property


#Region "Methods"

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        If OFDPic.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        ' Reloads the field from the picture box, so a path that is already shown makes the
        ' replace prompt appear.
        strimagePath = Img.ImageLocation

        If OFDPic.FileName <> "" Then
            If strimagePath <> "" Then
                ' The default button is No, so pressing Enter keeps the current image.
                If MessageBox.Show("Confirm Image Replace", "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                    strimagePath = OFDPic.FileName
                    Img.ImageLocation = strimagePath
                End If
            Else
                strimagePath = OFDPic.FileName
                Img.ImageLocation = strimagePath
            End If
        End If

    End Sub


    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click

        ' When no path is set, removal does nothing and shows no prompt.
        If strimagePath <> "" Then
            If MessageBox.Show("Confirm Image Removal", "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                strimagePath = ""
                Img.ImageLocation = strimagePath
            End If
        End If

    End Sub


    Private Sub cmbZoom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbZoom.TextChanged
        ' Zooming is skipped until an image has loaded.
        If Trim(cmbZoom.Text) <> "" And Not Img.Image Is Nothing Then
            Dim strarr
            ' The text before the first "%" is read as the percent, so "200%" gives a height of
            ' 194 and a width of 252.
            strarr = Split(cmbZoom.Text, "%")
            If IsNumeric(strarr(LBound(strarr))) Then
                Img.Height = 97 * (strarr(LBound(strarr)) / 100)
                Img.Width = 126 * (strarr(LBound(strarr)) / 100)
            End If
        End If
    End Sub

    Private Sub ContainerUserControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Setting the text raises TextChanged, which sizes an already loaded image to 126 by 97.
        cmbZoom.Text = "100"
    End Sub

    Private Sub Img_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Img.Paint
        ' The sender passed on is the picture box, not this control.
        RaiseEvent ImgPaint(sender, e)
    End Sub

#End Region

End Class
