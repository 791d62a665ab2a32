''' <summary>
''' ComboBox that completes typed text to the first matching item and selects the completed
''' remainder, so further typing replaces it. Delete and Backspace turn completion off for the text
''' change that follows. LockText blocks typed characters, and losing focus clears text whose last
''' lookup matched nothing.
''' </summary>
Public Class CompletionCombo
    Inherits System.Windows.Forms.ComboBox

    Private BlnLock As Boolean

    Public Property LockText() As Boolean
        Set(ByVal value As Boolean)
            BlnLock = value
        End Set
        Get
            Return BlnLock
        End Get
    End Property

    Private _AutoComplete As Boolean = True

    Private index, index1 As Integer


    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)

        ' Set before the text change this key causes, so deleting isn't immediately re-completed.
        _AutoComplete = (e.KeyCode <> Windows.Forms.Keys.Delete) And (e.KeyCode <> Windows.Forms.Keys.Back)
        MyBase.OnKeyDown(e)

    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)

        If _AutoComplete Then
            Dim typed As String = Text
            Select Case typed
                Case ""
                Case Else
                    index = FindString(typed)
                    If (index >= 0) Then
                        ' Setting SelectedIndex changes Text and re-enters OnTextChanged; clearing
                        ' the flag stops that nested call from searching again.
                        _AutoComplete = False
                        SelectedIndex = index
                        _AutoComplete = True
                        ' Typing "ap" with item "apple" selects from position 2, highlighting
                        ' "ple".
                        Me.Select(typed.Length, Me.Text.Length)
                    End If
            End Select
        End If
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = False

        If BlnLock = True Then
            e.Handled = True
        Else
            e.Handled = False
        End If
        MyBase.OnKeyPress(e)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)

        ' index holds the last FindString result; empty or backspaced text never updates it.
        If index < 0 Then ResetText()
        MyBase.OnLostFocus(e)

    End Sub
End Class
