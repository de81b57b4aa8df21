Public Class frmImportPart
    Inherits Form
End Class
