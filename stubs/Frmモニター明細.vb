' Replacement for the maker's fetch form (namespace clsCommDB): shown modally, it reads the
' purchase slips (table 36: siire_t, siire_m) under the conditions it was handed and closes.
Imports Npgsql

Namespace clsCommDB

    Public Class Frmモニター明細
        Inherits Form

        Public gcnnMate As NpgsqlConnection
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gintTABLE As Integer
        Public gblnGeT明細 As Boolean
        Public gblnGet合計 As Boolean
        Public gblnCancel As Boolean
        Public gPara基本(99) As udtPara基本
        Public gPara取得M(99) As udtPara取得
        Public gPara取得T(99) As udtPara取得

        Public mudtTENPO_SET() As Integer = {}
        Public mintTENPO_Free_MAX As Integer
        Public mblnTenpoFree As Boolean
        Public mudtBUMON_SET() As Integer = {}
        Public mintBUMON_Free_MAX As Integer
        Public mblnBumonFree As Boolean
        Public mudtSIIRE_SET() As Integer = {}
        Public mintSIIRE_Free_MAX As Integer
        Public mblnSiireFree As Boolean
        Public mudtMAKER_SET() As Integer = {}
        Public mintMAKER_Free_MAX As Integer
        Public mblnMakerFree As Boolean
        Public mudtKISETU_SET() As Integer = {}
        Public mintKISETU_Free_MAX As Integer
        Public mblnKisetuFree As Boolean

        Public gdtbOutTableT As New DataTable
        Public gdtbOutTableM As New DataTable

        Public Sub subPara_new()
        End Sub

    End Class

End Namespace
