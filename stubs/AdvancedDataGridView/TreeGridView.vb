' AdvancedDataGridView.TreeGridView replacement: the tree grid control that modStandard's printers,
' PDF writers and grid helpers take, in place of the AdvancedDataGridView library, which no package
' registry serves. Its callers use only DataGridView members (rows, columns, styles, DataSource), so
' it is a DataGridView of its own type; modStandard has overloads that tell it apart from
' AdvancedTreeGridView.TreeGridView.

Public Class TreeGridView
    Inherits DataGridView
End Class
