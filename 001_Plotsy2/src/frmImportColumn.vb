' frmImportColumn: the import wizard's column editor (see frmImportColumn.Designer.vb).
' frmImport.EditColumn fills and reads its controls.
Public Class frmImportColumn

End Class
