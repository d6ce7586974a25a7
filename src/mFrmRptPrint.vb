''' <summary>SKELETON: the report output form.</summary>
Public Class mFrmRptPrint
    Inherits Form
End Class
