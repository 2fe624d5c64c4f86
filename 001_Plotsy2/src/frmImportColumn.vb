' frmImportColumn: the import wizard's column editor, missing from the first commit and written for
' this port (see frmImportColumn.Designer.vb). frmImport.EditColumn fills and reads its controls.
Public Class frmImportColumn

End Class
