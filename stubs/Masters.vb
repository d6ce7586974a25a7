' Replacement for the maker's master classes (namespace clsCommDB): look-ups in the company's
' tables of stores, departments, staff, system, products, customers, names, suppliers and makers.
Imports Npgsql

Namespace clsCommDB

    ''' <summary>Stores (table tenpo).</summary>
    Public Class clsTenpo
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB

        ''' <summary>The name of a store of the company; "" when there is none.</summary>
        Public Function fncTenpo_Nm_Get(ByVal intKaisya As Integer, ByVal intCd As Integer) As String
            Dim dtb As DataTable = fncSQL_Select(mcnnMate, "SELECT nm FROM tenpo WHERE kaisya = @p0 AND cd = @p1", intKaisya, intCd)
            If dtb.Rows.Count = 0 Then Return ""
            Return dtb.Rows(0)("nm")
        End Function
    End Class

    ''' <summary>Departments (table bumon).</summary>
    Public Class clsBumon
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB
        Public mintKaisya As Integer

        ''' <summary>Adds the company's departments to a table of CD and NM.</summary>
        Public Sub fncSQL_DataTable_Index_Get(ByVal dtb As DataTable)
            subCD_NM_Load(mcnnMate, "bumon", mintKaisya, dtb)
        End Sub
    End Class

    ''' <summary>Makers (table maker).</summary>
    Public Class clsMAKER
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB
        Public mintKaisya As Integer

        ''' <summary>Adds the company's makers to a table of CD and NM.</summary>
        Public Sub fncSQL_DataTable_Index_Get(ByVal dtb As DataTable)
            subCD_NM_Load(mcnnMate, "maker", mintKaisya, dtb)
        End Sub
    End Class

    ''' <summary>Staff (table tanto).</summary>
    Public Class clsTanto
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB
    End Class

    ''' <summary>Customers.</summary>
    Public Class clsKyaku
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB
    End Class

    ''' <summary>The master search form.</summary>
    Public Class FrmMs_Get
        Inherits Form
        Public mcnnMate As NpgsqlConnection
    End Class

    ''' <summary>The company's system row (table systm).</summary>
    Public Class clsSystm
        Public Structure udtSYSTM
            Public mintKAISYA As Integer
            Public mintHAJIME As Integer
            Public mintSIME As Integer
            Public mstrNM As String
            Public mstrADDR1 As String
            Public mstrADDR2 As String
            Public mstrTEL As String
        End Structure

        Public mcnnMate As NpgsqlConnection
        Public mudtSYSTM(0) As udtSYSTM

        Public Sub subシステム_Clear_All()
            mudtSYSTM(0) = New udtSYSTM With {.mstrNM = "", .mstrADDR1 = "", .mstrADDR2 = "", .mstrTEL = ""}
        End Sub

        ''' <summary>Reads the system row of mudtSYSTM(0).mintKAISYA; False when there is none.</summary>
        Public Function fncシステム_get() As Boolean
            Dim dtb As DataTable = fncSQL_Select(mcnnMate, "SELECT hajime, sime, nm, addr1, addr2, tel FROM systm WHERE kaisya = @p0", mudtSYSTM(0).mintKAISYA)
            If dtb.Rows.Count = 0 Then Return False
            With mudtSYSTM(0)
                .mintHAJIME = dtb.Rows(0)("hajime")
                .mintSIME = dtb.Rows(0)("sime")
                .mstrNM = dtb.Rows(0)("nm")
                .mstrADDR1 = dtb.Rows(0)("addr1")
                .mstrADDR2 = dtb.Rows(0)("addr2")
                .mstrTEL = dtb.Rows(0)("tel")
            End With
            Return True
        End Function
    End Class

    ''' <summary>Products (table syohn).</summary>
    Public Class clsSyohn
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB
        Public mintSyohnTenpoLock As Integer
        Public mintKaisya As Integer
        Public mintTenpo As Integer
        Public mlngCd As Long
        Public mstrSyohn_Name As String = ""

        ''' <summary>Finds product mlngCd of store mintTenpo; its name goes to mstrSyohn_Name.</summary>
        Public Function fncSyohn_Check() As Boolean
            Dim dtb As DataTable = fncSQL_Select(mcnnMate, "SELECT nm FROM syohn WHERE kaisya = @p0 AND tenpo = @p1 AND cd = @p2", mintKaisya, mintTenpo, mlngCd)
            If dtb.Rows.Count = 0 Then Return False
            mstrSyohn_Name = dtb.Rows(0)("nm")
            Return True
        End Function
    End Class

    ''' <summary>The name master (table sname): main, sub, name and value.</summary>
    Public Class clsSNAME
        Public Structure udtSNAME
            Public mintKAISYA As Integer
            Public mintMAIN As Integer
            Public mlngSUB As Long
            Public mdecVALUE1 As Decimal
        End Structure

        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB
        Public mintKaisya As Integer
        Public mintMain As Integer
        Public mintFromMain As Integer
        Public mintToMain As Integer
        Public mudtSNAME(0) As udtSNAME

        ''' <summary>Reads VALUE1 of the name of mudtSNAME(0); False when there is none.</summary>
        Public Function fncその他名_get() As Boolean
            With mudtSNAME(0)
                Dim dtb As DataTable = fncSQL_Select(mcnnMate, "SELECT value1 FROM sname WHERE kaisya = @p0 AND main = @p1 AND sub = @p2", .mintKAISYA, .mintMAIN, .mlngSUB)
                If dtb.Rows.Count = 0 Then Return False
                .mdecVALUE1 = dtb.Rows(0)("value1")
            End With
            Return True
        End Function

        ''' <summary>Adds the names of main mintMain to a table of CD (the sub) and NM.</summary>
        Public Sub fncSNAME_DataTable_Get_NM(ByVal dtb As DataTable)
            Dim dtbGet As DataTable = fncSQL_Select(mcnnMate, "SELECT sub, nm FROM sname WHERE kaisya = @p0 AND main = @p1 ORDER BY sub", mintKaisya, mintMain)
            For Each row As DataRow In dtbGet.Rows
                dtb.Rows.Add(row("sub"), row("nm"))
            Next
        End Sub

        ''' <summary>
        ''' Fills a table keyed by SIZEPAT (main − 700) with the size codes VALUE1_1 to VALUE1_10 (subs 1
        ''' to 10) of the size patterns of mains mintFromMain to mintToMain. Returns the number of
        ''' patterns, or −1 when the read fails.
        ''' </summary>
        Public Function fncGetPaternSize(ByVal dtb As DataTable) As Integer
            Try
                If dtb.Columns.Count = 0 Then
                    Dim colKey() As DataColumn = {dtb.Columns.Add("SIZEPAT", GetType(Integer))}
                    dtb.PrimaryKey = colKey
                    For ii As Integer = 1 To 10
                        dtb.Columns.Add("VALUE1_" & ii, GetType(Integer)).DefaultValue = 0
                    Next
                End If
                dtb.Clear()
                Dim dtbGet As DataTable = fncSQL_Select(mcnnMate, "SELECT main - 700 AS pat, sub, value1 FROM sname WHERE kaisya = @p0 AND main BETWEEN @p1 AND @p2 AND sub BETWEEN 1 AND 10 ORDER BY main, sub", mintKaisya, mintFromMain, mintToMain)
                For Each row As DataRow In dtbGet.Rows
                    Dim rowPat As DataRow = dtb.Rows.Find(row("pat"))
                    If rowPat Is Nothing Then
                        rowPat = dtb.NewRow
                        rowPat("SIZEPAT") = row("pat")
                        dtb.Rows.Add(rowPat)
                    End If
                    rowPat("VALUE1_" & row("sub")) = CInt(row("value1"))
                Next
                Return dtb.Rows.Count
            Catch ex As Exception
                Return -1
            End Try
        End Function
    End Class

    ''' <summary>Suppliers (table siire).</summary>
    Public Class clsSIIRE
        Public Structure udtSIIRE
            Public mintKAISYA As Integer
            Public mintCD As Integer
            Public mintSOUGAKU As Integer
        End Structure

        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB
        Public mintKAISYA As Integer
        Public mudtSIIRE(0) As udtSIIRE

        Public Sub sub_Clear_All()
            mudtSIIRE(0) = New udtSIIRE
        End Sub

        ''' <summary>Reads supplier mudtSIIRE(0).mintCD; False when there is none.</summary>
        Public Function fnc仕入先_get() As Boolean
            Dim dtb As DataTable = fncSQL_Select(mcnnMate, "SELECT sougaku FROM siire WHERE kaisya = @p0 AND cd = @p1", mudtSIIRE(0).mintKAISYA, mudtSIIRE(0).mintCD)
            If dtb.Rows.Count = 0 Then Return False
            mudtSIIRE(0).mintSOUGAKU = dtb.Rows(0)("sougaku")
            Return True
        End Function

        ''' <summary>Adds the company's suppliers to a table of CD and NM.</summary>
        Public Sub fncSQL_DataTable_Index_Get(ByVal dtb As DataTable)
            subCD_NM_Load(mcnnMate, "siire", mintKAISYA, dtb)
        End Sub

        ''' <summary>Adds the company's 帳合 suppliers (cyouai set) to a table of CD and NM.</summary>
        Public Sub fncSQL_DataTable_DataGridIndex_Get帳合(ByVal dtb As DataTable)
            subCD_NM_Load(mcnnMate, "siire", mintKAISYA, dtb, " AND cyouai <> 0")
        End Sub
    End Class

    ''' <summary>The calendar settings: first weekday, start month of the year, closing day.</summary>
    Public Class cls日付管理
        Public mint週開始 As Integer
        Public mint期首 As Integer
        Public mint締日 As Integer
    End Class

    Friend Module modMasters
        ''' <summary>Adds CD and NM of a company's master table (rows of strWhere too) to a table of CD and NM.</summary>
        Friend Sub subCD_NM_Load(ByVal cnn As NpgsqlConnection, ByVal strTable As String, ByVal intKaisya As Integer, ByVal dtb As DataTable, Optional ByVal strWhere As String = "")
            For Each row As DataRow In fncSQL_Select(cnn, "SELECT cd, nm FROM " & strTable & " WHERE kaisya = @p0" & strWhere & " ORDER BY cd", intKaisya).Rows
                dtb.Rows.Add(row("cd"), row("nm"))
            Next
        End Sub
    End Module

End Namespace
