' Replacement for the maker's common class (namespace clsCommDB): the common settings file under
' INI\, the database connection (PostgreSQL through Npgsql), the message table and the file dialog
' and writer of the CSV and PDF outputs.
Imports System.IO
Imports System.Xml.Serialization
Imports Npgsql

Namespace clsCommDB

    Public Module modCommDB
        ''' <summary>The connection a calling program may already have opened and shares.</summary>
        Public mcnnMate As New NpgsqlConnection()

        ''' <summary>Runs a query with its values as parameters @p0, @p1, … and returns the rows.</summary>
        Friend Function fncSQL_Select(ByVal cnn As NpgsqlConnection, ByVal strSQL As String, ByVal ParamArray objPara() As Object) As DataTable
            Dim dtb As New DataTable
            Using cmd As New NpgsqlCommand(strSQL, cnn)
                For ii As Integer = 0 To objPara.Length - 1
                    cmd.Parameters.AddWithValue("p" & ii, objPara(ii))
                Next
                Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
                    dtb.Load(rdr)
                End Using
            End Using
            Return dtb
        End Function
    End Module

    Public Class clsCommDB

        ''' <summary>The common settings, one string each, as the settings file holds them.</summary>
        Public Structure udtXml初期設定
            Public Xml会社 As String
            Public Xml店舗 As String
            Public Xml名称 As String
            Public Xml端末 As String
            Public Xml端末名称 As String
            Public Xml担当者 As String
            Public Xml複数起動 As String
            Public Xmlオラクル As String
            Public XmlCSV_READ_PATH As String
            Public XmlCSV_READ_PATHLast As String
            Public XmlCSV_READ_Last As String
            Public XmlCSV_WRITE_PATH As String
            Public XmlCSV_WRITE_PATHLast As String
            Public XmlCSV_WRITE_Last As String
            Public XmlEXCEL_PATH As String
            Public XmlPDF_PATH As String
            Public XmlLOG_PATH As String
            Public XmlLOG As String
            Public Xml端末Level As String
            Public Xml担当Level As String
            Public XmlメンテMode As String
            Public Xml実行チェック As String
            Public XmlSuperPassWord As String
            Public XmlPrintNo As String
            Public Xml検索 As String
            Public Xml処理店舗 As String
            Public Xmlプリンター As String
            Public Xml週開始曜日 As String
            Public Xml下代表示 As String
            Public XmlTotalPage As String
        End Structure

        Private Const mcstr初期設定_File As String = "\INI\Common.xml"

        Public mstrPATH As String = ""
        Public Xml初期設定 As udtXml初期設定
        Public mcnnMate As New NpgsqlConnection()
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String = ""
        Public mintPrintSEQ_999 As Integer

        Public mstrCSV_Write_Title As String = ""
        Public mstrCSV_Write_Path As String = ""
        Public mstrCSV_Write_Name As String = ""
        Public mstrCSV_Write_Filter As String = ""
        Public mstrCSV_Write_Filter_Chk As String = ""
        Public mstrCSV_Write_File_Name As String = ""
        Public mintCSV_Write_Status As Integer

        Private mserializer As New XmlSerializer(GetType(udtXml初期設定))
        Private mShift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        ''' <summary>Reads the common settings file; False when it is missing or unreadable.</summary>
        Public Function pfc共通開始(ByVal frm As Form) As Boolean
            Try
                Using sr As New StreamReader(mstrPATH & mcstr初期設定_File)
                    Xml初期設定 = mserializer.Deserialize(sr)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Opens mcnnMate on the settings' connection string; False when it fails.</summary>
        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate = New NpgsqlConnection(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Takes the date (yyyyMMdd) and time (HHmmss) of the database server's clock.</summary>
        Public Sub pfcGetSysdate()
            Dim dtb As DataTable = fncSQL_Select(mcnnMate, "SELECT to_char(now(), 'YYYYMMDD')::int AS d, to_char(now(), 'HH24MISS')::int AS t")
            mintSYSDATE = dtb.Rows(0)("d")
            mintSYSDATE_Time = dtb.Rows(0)("t")
        End Sub

        ''' <summary>Writes the common settings back to the file they were read from.</summary>
        Public Sub psb共通終了()
            Using sw As New StreamWriter(mstrPATH & mcstr初期設定_File, False)
                mserializer.Serialize(sw, Xml初期設定)
            End Using
        End Sub

        ''' <summary>Reads message intNo1 of table msg into mstrMsg_1; False when there is none.</summary>
        Public Function FncGET_MSG(ByVal intNo1 As Integer, ByVal intNo2 As Integer) As Boolean
            Try
                Dim dtb As DataTable = fncSQL_Select(mcnnMate, "SELECT msg1 FROM msg WHERE no = @p0", intNo1)
                If dtb.Rows.Count = 0 Then Return False
                mstrMsg_1 = dtb.Rows(0)("msg1")
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The save dialog of the CSV and PDF outputs. Status 0: a file chosen (mstrCSV_Write_File_Name,
        ''' its folder in mstrCSV_Write_Path); 1: cancelled; 2: the name lacks the extension
        ''' mstrCSV_Write_Filter_Chk; 9: the dialog failed.
        ''' </summary>
        Public Sub pfcCSV_Write_Main()
            mstrCSV_Write_File_Name = ""
            Try
                Using dlg As New SaveFileDialog
                    dlg.Title = mstrCSV_Write_Title
                    dlg.Filter = mstrCSV_Write_Filter
                    dlg.FileName = mstrCSV_Write_Name
                    dlg.AddExtension = False
                    If Directory.Exists(mstrCSV_Write_Path) Then dlg.InitialDirectory = mstrCSV_Write_Path
                    If dlg.ShowDialog() <> DialogResult.OK Then
                        mintCSV_Write_Status = 1
                    ElseIf String.Compare(Path.GetExtension(dlg.FileName), mstrCSV_Write_Filter_Chk, True) <> 0 Then
                        mintCSV_Write_Status = 2
                    Else
                        mintCSV_Write_Status = 0
                        mstrCSV_Write_File_Name = dlg.FileName
                        mstrCSV_Write_Path = Path.GetDirectoryName(dlg.FileName)
                    End If
                End Using
            Catch ex As Exception
                mintCSV_Write_Status = 9
            End Try
        End Sub

        ''' <summary>
        ''' Writes Shift_JIS text to the chosen file: blnAppend False creates the file with the text as
        ''' it is, True appends the text as one line. False when the write fails.
        ''' </summary>
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strText As String) As Boolean
            Try
                Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, mShift_JIS)
                    sw.NewLine = vbCrLf
                    If blnAppend Then
                        sw.WriteLine(strText)
                    Else
                        sw.Write(strText)
                    End If
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class

End Namespace
