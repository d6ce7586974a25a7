' Replacement for the maker's header bar (CntHP) and function-key bar (CntFP) controls of the
' print-range dialog (namespace clsCommDB).
Namespace clsCommDB

    Public Class CntHP
        Inherits UserControl

        Public mcntHP_NAME(11) As String

        Public Sub mcntHP_Init()
        End Sub

        Public Sub mcntHP_Disp()
        End Sub
    End Class

    Public Class CntFP
        Inherits UserControl

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        Public mcntFPintPbar(1) As Integer

        Public Sub mcntFP_Init()
        End Sub

        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
        End Sub
    End Class

End Namespace
