Imports System.Reflection
Imports System.Threading
Imports Npgsql

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program as Sub Main starts it, on a thread of its own, against the tests' own
''' settings file and database, and lets a test press keys and answer the forms it opens.
''' </summary>
Public Class ProgramDriver
    Implements IDisposable

    Public Const TestDb As String = "Host=localhost;Port=5432;Database=ya0304_test;Username=ya0304;Password=ya0304"
    Private Shared ReadOnly AdminDb As String = TestDb.Replace("ya0304_test", "postgres")
    ''' <summary>The folder the program reads its INI\ from: that of the process it runs in.</summary>
    Public Shared ReadOnly AppIni As String = Path.Combine(Application.StartupPath, "INI")
    Public Shared ReadOnly DefinitionFile As String = Path.Combine(AppIni, "YA0304_仕入モニター.xml")
    Public Shared ReadOnly SettingsFile As String = Path.Combine(AppIni, "Common.xml")
    Private Shared mblnDbReady As Boolean

    Public ReadOnly WorkDir As String = Path.Combine(Path.GetTempPath(), "ya0304-test-" & Guid.NewGuid().ToString("N"))
    Private mthread As Thread
    Public Failure As Exception

    ''' <summary>The tests' database with its masters and messages, and no slips.</summary>
    Public Shared Sub ResetDatabase()
        If Not mblnDbReady Then
            Using cnn As New NpgsqlConnection(AdminDb)
                cnn.Open()
                Using cmd As New NpgsqlCommand("DROP DATABASE IF EXISTS ya0304_test WITH (FORCE); CREATE DATABASE ya0304_test", cnn)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            mblnDbReady = True
        End If
        Dim strDir As String = AppDomain.CurrentDomain.BaseDirectory
        Sql(File.ReadAllText(Path.Combine(strDir, "schema.sql")) & File.ReadAllText(Path.Combine(strDir, "TestData.sql")))
    End Sub

    Public Shared Sub Sql(ByVal strSQL As String)
        Using cnn As New NpgsqlConnection(TestDb)
            cnn.Open()
            Using cmd As New NpgsqlCommand(strSQL, cnn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Writes the settings file: the defaults of the tests, with the given fields changed.</summary>
    Public Sub WriteSettings(ByVal ParamArray strPairs() As String)
        Dim dic As New Dictionary(Of String, String) From {
            {"Xml会社", "1"}, {"Xml店舗", "2"}, {"Xml名称", "試験店"}, {"Xml端末", "3"}, {"Xml端末名称", "試験端末"},
            {"Xml担当者", "00123"}, {"Xml複数起動", "0"}, {"Xmlオラクル", TestDb},
            {"XmlCSV_WRITE_PATH", WorkDir}, {"XmlCSV_WRITE_PATHLast", WorkDir}, {"XmlCSV_WRITE_Last", "0"},
            {"XmlPDF_PATH", WorkDir}, {"XmlLOG", "0"}, {"Xml端末Level", "0"}, {"Xml担当Level", "0"}, {"XmlメンテMode", "0"},
            {"Xml実行チェック", "0"}, {"XmlSuperPassWord", "0"}, {"XmlPrintNo", "0"}, {"Xml検索", "0"}, {"Xml処理店舗", "99999"},
            {"Xmlプリンター", ""}, {"Xml週開始曜日", "1"}, {"Xml下代表示", "0"}, {"XmlTotalPage", "0"}}
        For ii As Integer = 0 To strPairs.Length - 1 Step 2
            dic(strPairs(ii)) = strPairs(ii + 1)
        Next
        Dim xml As New XElement("udtXml初期設定", From kv In dic Select New XElement(kv.Key, kv.Value))
        xml.Save(SettingsFile)
    End Sub

    Public Sub New()
        Directory.CreateDirectory(WorkDir)
        Directory.CreateDirectory(AppIni)
        WriteSettings()
        If File.Exists(DefinitionFile) Then File.Delete(DefinitionFile)
    End Sub

    ''' <summary>Gives every object and table of the program's module a new instance, as at a new start.</summary>
    Private Shared Sub ResetGlobals()
        For Each fld As FieldInfo In GetType(PurchaseMonitorModule).GetFields(BindingFlags.Public Or BindingFlags.Static)
            If fld.FieldType Is GetType(DataTable) OrElse (fld.FieldType.IsClass AndAlso Not fld.FieldType.IsArray AndAlso fld.FieldType.Namespace = "clsCommDB") Then
                fld.SetValue(Nothing, Activator.CreateInstance(fld.FieldType))
            End If
        Next
    End Sub

    ''' <summary>Starts Sub Main and waits until the print-range dialog is up.</summary>
    Public Sub Start(Optional ByVal blnWaitDialog As Boolean = True)
        ResetGlobals()
        mthread = New Thread(Sub()
                                 Try
                                     PurchaseMonitorForm.Main()
                                 Catch ex As Exception
                                     Failure = ex
                                 End Try
                             End Sub)
        mthread.SetApartmentState(ApartmentState.STA)
        mthread.IsBackground = True
        mthread.Start()
        If blnWaitDialog Then WaitFor(Function() gFrmプリント範囲 IsNot Nothing AndAlso gFrmプリント範囲.Visible, "the print-range dialog")
    End Sub

    Public ReadOnly Property Dialog As clsCommDB.Frmプリント範囲
        Get
            Return gFrmプリント範囲
        End Get
    End Property

    Public Sub WaitFor(ByVal cond As Func(Of Boolean), ByVal strWhat As String, Optional ByVal intSeconds As Integer = 30)
        Dim datEnd As DateTime = Now.AddSeconds(intSeconds)
        Do Until cond()
            If Failure IsNot Nothing Then Throw New Exception("the program failed", Failure)
            If Now > datEnd Then Throw New TimeoutException("waiting for " & strWhat)
            Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>Waits until Sub Main has returned: the program ended.</summary>
    Public Sub WaitEnd()
        WaitFor(Function() Not mthread.IsAlive, "the program to end")
        If Failure IsNot Nothing Then Throw New Exception("the program failed", Failure)
    End Sub

    ''' <summary>Runs a function on the program's thread and returns its value.</summary>
    Public Function Ui(Of T)(ByVal fnc As Func(Of T)) As T
        Return DirectCast(UiInvoke(fnc), T)
    End Function

    Public Sub Ui(ByVal act As Action)
        UiInvoke(act)
    End Sub

    Private Function UiInvoke(ByVal dlg As [Delegate]) As Object
        Dim frm As Form = OpenForm(AddressOf IsLive)
        Dim ar As IAsyncResult = frm.BeginInvoke(dlg)
        If Not ar.AsyncWaitHandle.WaitOne(30000) Then Throw New TimeoutException("the program's thread is busy")
        Return frm.EndInvoke(ar)
    End Function

    Private Shared Function IsLive(ByVal frm As Form) As Boolean
        Return frm.IsHandleCreated AndAlso Not frm.IsDisposed
    End Function

    ''' <summary>Presses a key on a form (the dialog when none is given) as the keyboard does, without waiting for what it opens.</summary>
    Public Sub Key(ByVal keyData As Keys, Optional ByVal ctl As Control = Nothing)
        If ctl Is Nothing Then ctl = Dialog
        Dim mth As MethodInfo = GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance)
        ctl.BeginInvoke(New Action(Sub() mth.Invoke(ctl, New Object() {New KeyEventArgs(keyData)})))
    End Sub

    ''' <summary>The first open form that fits; the forms are read on the program's thread.</summary>
    Public Function OpenForm(ByVal fit As Func(Of Form, Boolean)) As Form
        Dim frms() As Form = Nothing
        WaitFor(Function()
                    Try
                        frms = Application.OpenForms.Cast(Of Form)().ToArray()
                    Catch ex As InvalidOperationException
                        Return False
                    End Try
                    Return frms.Any(fit)
                End Function, "a form")
        Return frms.First(fit)
    End Function

    ''' <summary>Waits for a modal form of the given type name and presses its accept or cancel button.</summary>
    Public Function Answer(ByVal strTypeName As String, ByVal blnAccept As Boolean) As Form
        Dim frm As Form = OpenForm(Function(f) f.GetType().Name = strTypeName AndAlso f.Visible)
        ' A form still setting itself up may miss the first press, so it is pressed again.
        For intTry As Integer = 1 To 10
            frm.BeginInvoke(New Action(Sub()
                                           Dim btn As IButtonControl = If(blnAccept, frm.AcceptButton, frm.CancelButton)
                                           If btn Is Nothing Then frm.Close() Else btn.PerformClick()
                                       End Sub))
            Try
                WaitFor(Function() Not frm.Visible, strTypeName & " to close", 3)
                Return frm
            Catch ex As TimeoutException
            End Try
        Next
        Throw New TimeoutException(strTypeName & " did not close")
    End Function

    ''' <summary>Waits for a message box and closes it; returns the message the program last read.</summary>
    Public Function CloseMessageBox() As String
        OpenForm(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.Visible)
        Dim strMsg As String = gobjCommDB.mstrMsg_1
        Answer("MessageBoxForm", True)
        Return strMsg
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Directory.Delete(WorkDir, True)
        Catch ex As IOException
        End Try
        ' The program is closed form by form, the last opened first, so the next test starts alone.
        ' Between two forms none may be open for a moment; then the next one is looked for again.
        WaitFor(Function()
                    If mthread Is Nothing OrElse Not mthread.IsAlive Then Return True
                    Try
                        Dim frm As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) IsLive(f) AndAlso f.Visible)
                        If frm IsNot Nothing Then frm.BeginInvoke(New Action(AddressOf frm.Close))
                    Catch ex As InvalidOperationException
                    End Try
                    Return False
                End Function, "the program to end")
    End Sub
End Class

''' <summary>A test class whose tests each run the program on the tests' database, emptied of slips.</summary>
Public MustInherit Class ProgramTests
    Implements IDisposable

    Protected ReadOnly mrun As New ProgramDriver

    Protected Sub New()
        ProgramDriver.ResetDatabase()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mrun.Dispose()
    End Sub
End Class
