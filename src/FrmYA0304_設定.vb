''' <summary>SKELETON: the settings dialog.</summary>
Public Class FrmYA0304_設定
    Inherits Form
End Class
