' AdvancedTreeGridView.TreeGridView replacement: the tree grid control that modStandard's trial
' balance printer (clsTBALTGVTreeGridViewPrinter1) and its print previews take, in place of the
' AdvancedTreeGridView library, which no package registry serves. Its callers use only DataGridView
' members (rows, columns, styles), so it is a DataGridView of its own type; modStandard has
' overloads that tell it apart from AdvancedDataGridView.TreeGridView.

Public Class TreeGridView
    Inherits DataGridView
End Class
