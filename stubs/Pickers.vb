' Replacement for the maker's pickers of the print-range dialog (namespace clsCommDB): the rows
' that the host reads after a free selection.
Namespace clsCommDB

    Public Class Frm店舗選択
        Inherits Form
        Public mintTenpo_Max As Integer
        Public mudtTENPO_SET() As udtTENPO_SET = {}
    End Class

    Public Class Frm仕入選択
        Inherits Form
        Public mintSiire_Max As Integer
        Public mudtSiire_SET() As udtSEL_SET = {}
    End Class

    Public Class Frm部門選択
        Inherits Form
        Public mintBumon_Max As Integer
        Public mudtBUMON_SET() As udtBUMON_SET = {}
    End Class

    Public Class Frmメーカー選択
        Inherits Form
        Public mintmaker_Max As Integer
        Public mudtmaker_SET() As udtSEL_SET = {}
    End Class

    Public Class Frm季節選択
        Inherits Form
        Public mintKisetu_Max As Integer
        Public mudtKISETU_SET() As udtSEL_SET = {}
    End Class

End Namespace
