' Pairs a checkbox with two date pickers so that a caller can offer an optional from/to date
' range. Handlers for the pickers' ValueChanged events copy each picked date into a private field,
' which FromValue and ToValue read and write. IsApplicable reports the checkbox state, and
' FromName and ToName set the captions of the two labels.
Imports VB = Microsoft.VisualBasic

Public Class OptionalDate

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The pickers start enabled only if the checkbox is already checked in the designer, which
        ' is the same rule chkDate_CheckedChanged applies later.
        dtpFrom.Enabled = chkDate.Checked
        dtpTo.Enabled = chkDate.Checked
        ' Seeding the fields here means FromValue and ToValue return the dates first shown, even
        ' if the user never touches a picker.
        dtFromValue = dtpFrom.Value
        dtToValue = dtpTo.Value

    End Sub

    ''' <summary>
    ''' These fields change through FromValue and ToValue and are copied from dtpFrom and dtpTo
    ''' whenever the pickers change.
    ''' </summary>
    Dim dtFromValue As Date
    Dim dtToValue As Date
    Public Property FromValue() As Date
        Get
            Return dtFromValue
        End Get
        Set(ByVal value As Date)
            ' This sets only the field, so the picker keeps showing its own date, and the picker's
            ' next ValueChanged replaces this value.
            dtFromValue = value
        End Set
    End Property

    Public Property ToValue() As Date
        Get
            Return dtToValue
        End Get
        Set(ByVal value As Date)
            dtToValue = value
        End Set
    End Property
    Public WriteOnly Property FromName() As String
        Set(ByVal value As String)
            lblFrom.Text = value
        End Set
    End Property

    Public WriteOnly Property ToName() As String
        Set(ByVal value As String)
            lblTo.Text = value
        End Set
    End Property

    Public ReadOnly Property IsApplicable() As Boolean
        Get
            ' FromValue and ToValue still return dates when this is False, because unchecking only
            ' disables the pickers and leaves the fields as they were.
            IsApplicable = chkDate.Checked
        End Get
    End Property

    Private Sub chkDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDate.CheckedChanged
        Try
            If chkDate.Checked Then
                dtpFrom.Enabled = True
                dtpTo.Enabled = True
            Else
                dtpFrom.Enabled = False
                dtpTo.Enabled = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub dtpFrom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpFrom.ValueChanged
        dtFromValue = dtpFrom.Value
    End Sub

    Private Sub dtpTo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpTo.ValueChanged
        dtToValue = dtpTo.Value
    End Sub
End Class
