''' <summary>
''' Waits while an export writes its file (PDFCreator and the server export finish on their own
''' time). It closes by itself once the file exists and can be opened alone, with FileCreated True;
''' Cancel closes it with FileCreated False.
''' </summary>
Public Class frmCancel
    Private strPath As String
    Private blnFileCreated As Boolean

    Public ReadOnly Property FileCreated() As Boolean
        Get
            Return blnFileCreated
        End Get
    End Property

    Public Sub New(ByVal strFilePath As String)
        InitializeComponent()
        strPath = strFilePath
        lblMessage.Text = "Creating file, please wait..." & vbCrLf & strPath
    End Sub

    Private Sub frmCancel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tmrWait.Start()
    End Sub

    ''' <summary>
    ''' A file still held open by its writer throws on the exclusive open, and the wait goes on.
    ''' </summary>
    Private Sub tmrWait_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrWait.Tick
        If Not IO.File.Exists(strPath) Then Exit Sub
        Try
            Using fs As New IO.FileStream(strPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None)
            End Using
        Catch ex As IO.IOException
            Exit Sub
        End Try
        tmrWait.Stop()
        blnFileCreated = True
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        tmrWait.Stop()
        blnFileCreated = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
