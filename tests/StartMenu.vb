Imports System.Reflection

''' <summary>
''' Runs the start's main window as a user does: its menu items clicked by their texts, the modal
''' boxes they open answered with OK and their texts kept.
''' </summary>
Friend Module StartMenu

    ''' <summary>The main window with the session Sub Main builds, shown.</summary>
    Friend Function fnStart() As Start.frmStart
        Dim frm As New Start.frmStart(New modStandard.modStandard())
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Friend Function fnGrid(ByVal frm As Form) As DataGridView
        Return CType(frm.Controls("dgvMain"), DataGridView)
    End Function

    ''' <summary>The item strMenu > strItem of the main menu.</summary>
    Friend Function fnItem(ByVal frm As Form, ByVal strMenu As String, ByVal strItem As String) As ToolStripMenuItem
        Dim mnu As ToolStripMenuItem = CType(frm.Controls("mnuMain"), MenuStrip).Items.Cast(Of ToolStripMenuItem).First(Function(m) m.Text = "&" & strMenu)
        Return mnu.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = strItem)
    End Function

    ''' <summary>Clicks strMenu > strItem, answering each modal box with OK; returns their texts.</summary>
    Friend Function fnClick(ByVal frm As Form, ByVal strMenu As String, ByVal strItem As String) As List(Of String)
        Return fnAnswering(Sub() fnItem(frm, strMenu, strItem).PerformClick())
    End Function

    ''' <summary>Runs act, answering each modal box it opens with OK; returns their texts.</summary>
    Friend Function fnAnswering(ByVal act As Action) As List(Of String)
        Dim lstShown As New List(Of String)
        Using tmr As New Timer With {.Interval = 200}
            AddHandler tmr.Tick, Sub()
                                     For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(o) o.Modal AndAlso o.Visible).ToArray()
                                         For Each fld As FieldInfo In f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
                                             If fld.FieldType Is GetType(String) Then lstShown.Add(CStr(fld.GetValue(f)))
                                         Next
                                         f.DialogResult = DialogResult.OK
                                     Next
                                 End Sub
            tmr.Start()
            act()
        End Using
        Return lstShown
    End Function
End Module
