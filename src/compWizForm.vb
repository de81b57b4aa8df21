Namespace Global.cwSetupWizardGui
    ''' <summary>
    ''' Adds no members; everything it does comes from cwLibrary.frmImportPart.
    ''' </summary>
    Public Class compWizForm
        Inherits cwLibrary.frmImportPart
    End Class
End Namespace
