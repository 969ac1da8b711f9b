'========================================================================================
'   Starts MT1280 in this process as a user starts it (settings and screen definition beside
'   the test host's executable, a fresh test database), drives it and answers its dialogs.
'========================================================================================
Imports System.Reflection
Imports Npgsql

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module TestHelper

    ''' <summary>
    ''' Walks up from the test binaries to the folder holding src/MT1280.vbproj. The SQL scripts and
    ''' the source settings file are read from there.
    ''' </summary>
    Friend ReadOnly gstrRoot As String = FncRoot()
    Friend ReadOnly gstrIni As String = Path.Combine(Application.StartupPath, "INI")
    Friend ReadOnly gstrWork As String = Path.Combine(Path.GetTempPath(), "mt1280_tests")
    Friend ReadOnly gstrDefinitionFile As String = Path.Combine(gstrIni, "MT1280_商品CSV取込.xml")
    ''' <summary>
    ''' Cleared by each FncStart. SubAnswer_Tick fills it with message box texts and with
    ''' "unexpected dialog: " notes, so tests can compare it as a whole.
    ''' </summary>
    Friend gstrMessages As New List(Of String)      'message boxes seen, in order
    ''' <summary>
    ''' Set by answers built with FncFile, so a test can check which folder the program opened its
    ''' file dialog in.
    ''' </summary>
    Friend gstrDialogDir As String                  'folder the last file dialog started in

    ''' <summary>
    ''' Pending dialog answers, used front first by the timer. Each answer returns True once it has
    ''' handled the dialog shown.
    ''' </summary>
    Private mqueAnswer As New Queue(Of Func(Of Form, Boolean))
    Private mtmrAnswer As Timer
    ''' <summary>
    ''' Becomes True once the test database is created and its schema loaded. After that, later
    ''' starts in the same process only reload the test data.
    ''' </summary>
    Private mblnDB As Boolean

    Private Function FncRoot() As String
        Dim strDir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(strDir, "src", "MT1280.vbproj"))
            ' Moves one folder up on each pass; a trailing "/" is trimmed first so the step leaves
            ' the folder instead of stripping the separator.
            strDir = Path.GetDirectoryName(strDir.TrimEnd("/"c))
        Loop
        Return strDir
    End Function

    Friend Sub SubSQL(ByVal strSQL As String, Optional ByVal strDB As String = "mt1280_test")
        ' Opens a new connection for each call and runs the whole text as one command, so a
        ' multi-statement script needs one call. Dropping or creating mt1280_test goes through
        ' "postgres" because PostgreSQL can't drop the database a session is connected to.
        Using cnn As New NpgsqlConnection("Host=localhost;Username=mt1280;Password=mt1280;Database=" & strDB)
            cnn.Open()
            Call New NpgsqlCommand(strSQL, cnn).ExecuteNonQuery()
        End Using
    End Sub

    Friend Function FncTable(ByVal strSQL As String) As DataTable
        Dim dtbData As New DataTable
        ' The adapter opens and closes its own connection while filling.
        Call New NpgsqlDataAdapter(strSQL, "Host=localhost;Username=mt1280;Password=mt1280;Database=mt1280_test").Fill(dtbData)
        Return dtbData
    End Function

    '各行を空白区切りの文字列に(数値は小数部の0を除く)
    Friend Function FncRows(ByVal strSQL As String) As String()
        ' Decimals are formatted "0.##": for example 250.00 becomes "250" and 35.990 becomes
        ' "35.99". Everything else goes through Convert.ToString, so DBNull becomes an empty
        ' string.
        Return FncTable(strSQL).Rows.Cast(Of DataRow)().Select(Function(dtrRow) String.Join(" ", dtrRow.ItemArray.Select(
            Function(objItem) If(TypeOf objItem Is Decimal, CDec(objItem).ToString("0.##"), Convert.ToString(objItem))))).ToArray()
    End Function

    ''' <summary>
    ''' Starts the program as a new process would: test data reloaded, settings pointing at the test
    ''' database (with strSQL run after the test data), the definition file removed (or written from
    ''' strItem), the shared module initialised anew.
    ''' </summary>
    Friend Function FncStart(Optional ByVal strItem() As String = Nothing, Optional ByVal strStaff As String = "00001",
                             Optional ByVal strSQL As String = "") As mFrmMT1280
        ' Runs once per process. The database is dropped and recreated from template0 so UTF8 can
        ' be chosen, then filled with the stub, schema and message scripts.
        If Not mblnDB Then
            SubSQL("DROP DATABASE IF EXISTS mt1280_test", "postgres")
            SubSQL("CREATE DATABASE mt1280_test ENCODING 'UTF8' TEMPLATE template0", "postgres")
            For Each strFile As String In {"stubs/dual.sql", "src/DB/schema.sql", "src/DB/messages.sql"}
                SubSQL(File.ReadAllText(Path.Combine(gstrRoot, strFile)))
            Next
            mblnDB = True
        End If
        ' strSQL is appended to the test data script, so its changes run after the data is reset,
        ' in the same command.
        SubSQL(File.ReadAllText(Path.Combine(gstrRoot, "tests", "MT1280.Tests", "testdata.sql")) & strSQL)
        Directory.CreateDirectory(gstrIni)
        Directory.CreateDirectory(gstrWork)
        ' Copies the source settings with three text swaps: the connection is pointed at
        ' mt1280_test, ">00001<" becomes the given staff code, and "Level>9<" becomes "Level>0<".
        File.WriteAllText(Path.Combine(gstrIni, "初期設定.xml"), File.ReadAllText(Path.Combine(gstrRoot, "src", "INI", "初期設定.xml")) _
            .Replace("localhost/mt1280;", "localhost/mt1280_test;").Replace(">00001<", ">" & strStaff & "<").Replace("Level>9<", "Level>0<"))
        ' File.Delete doesn't throw when the file is absent, so a start without strItem runs with
        ' no definition file.
        File.Delete(gstrDefinitionFile)
        If strItem IsNot Nothing Then SubDefinition(strItem)
        ' Runs the module's type initializer again so its shared fields start fresh for each test,
        ' as in a new process.
        GetType(mdlMT1280).TypeInitializer.Invoke(Nothing, Nothing)
        gstrMessages.Clear()
        ' A single Windows Forms timer serves all tests. It ticks only while messages are pumped,
        ' that is during SubPump or inside a modal dialog's own loop, which is where dialogs get
        ' answered.
        If mtmrAnswer Is Nothing Then
            mtmrAnswer = New Timer With {.Interval = 100}
            AddHandler mtmrAnswer.Tick, AddressOf SubAnswer_Tick
            mtmrAnswer.Start()
        End If
        Dim frmMain As New mFrmMT1280
        frmMain.Show()
        'Shownが済むまで(ヘッダーのタイトルが入るまで、10秒まで)
        For intWait As Integer = 1 To 100
            SubPump(100)
            ' A filled header title is taken as the sign that the form's start-up work has
            ' finished; polling gives up after 100 × 100 ms.
            If frmMain.CntHP.mcntHP_NAME(0) IsNot Nothing Then Exit For
        Next
        Return frmMain
    End Function

    ''' <summary>
    ''' Writes a definition file of the given entries, each "Field=name,flag,col,check,num,zero,byte"
    ''' (Field without its Xml prefix); the title opens the staff master (column 14).
    ''' </summary>
    Friend Sub SubDefinition(ByVal strItem() As String)
        ' Boxed as ValueType so FieldInfo.SetValue changes this one box rather than a copy of the
        ' structure; the serializer then writes that same box.
        Dim objData As ValueType = New mFrmMT1280.XmlData
        ' The two fixed entries come first, so an entry in strItem naming the same field
        ' overwrites them.
        For Each strEntry As String In {"タイトル=テスト取込,1,14,0,0,0,0", "帳票ヘッダーA=ライン,店舗,部門,商品,商品名称,エラー内容"}.Concat(strItem)
            Dim strPart() As String = strEntry.Split({"="c}, 2)
            ' For example "売価=売価,1,7,0,1,0,9" sets Xml売価 to "Dummy,売価,1,7,0,1,0,9,,". A field name
            ' with no Xml field makes GetField return Nothing and the call fail.
            GetType(mFrmMT1280.XmlData).GetField("Xml" & strPart(0)).SetValue(objData, "Dummy," & strPart(1) & ",,")
        Next
        Using swWriter As New StreamWriter(gstrDefinitionFile, False, Text.Encoding.GetEncoding("Shift_JIS"))
            Call New Xml.Serialization.XmlSerializer(GetType(mFrmMT1280.XmlData)).Serialize(swWriter, objData)
        End Using
    End Sub

    Friend Function FncCsv(ByVal ParamArray strLine() As String) As String
        ' A new name on each call keeps files from earlier tests in the shared work folder from
        ' colliding.
        Dim strFile As String = Path.Combine(gstrWork, Guid.NewGuid().ToString("N") & ".csv")
        File.WriteAllLines(strFile, strLine)
        Return strFile
    End Function

    ''' <summary>
    ''' Waits at least intMs while handling window messages every 20 ms, so the timer, form events
    ''' and dialogs keep running.
    ''' </summary>
    Friend Sub SubPump(ByVal intMs As Integer)
        Dim dtmEnd As Date = Now.AddMilliseconds(intMs)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop While Now < dtmEnd
    End Sub

    'ファンクションキー(Shift付きはページ2で)
    Friend Sub SubKey(ByVal frmMain As mFrmMT1280, ByVal intKey As Integer, Optional ByVal blnShift As Boolean = False)
        ' Shows function key page 2 for a Shift key and page 1 otherwise, then presses the key.
        frmMain.CntFP.cntsubFP_Disp(If(blnShift, 2, 1))
        frmMain.CntFP.cntFkey_Down_Chk(intKey)
        SubPump(200)
    End Sub

    'F11で選び、F10で読む
    Friend Sub SubRead(ByVal frmMain As mFrmMT1280, ByVal strFile As String)
        ' The answer is queued before F11 so it is waiting when the file dialog's modal loop
        ' starts ticking the timer.
        SubAnswer(FncFile(strFile))
        SubKey(frmMain, 11)
        SubKey(frmMain, 10)
    End Sub

    ''' <summary>
    ''' Answers the next dialogs in turn (queued before the key or start that opens them); an answer that returns
    ''' False is tried again at the next tick. Message boxes are noted and closed on their own.
    ''' </summary>
    Friend Sub SubAnswer(ByVal ParamArray fncAnswer() As Func(Of Form, Boolean))
        For Each fncItem As Func(Of Form, Boolean) In fncAnswer
            mqueAnswer.Enqueue(fncItem)
        Next
    End Sub

    Private Sub SubAnswer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' The last visible modal form in OpenForms is taken as the dialog currently on top.
        Dim frmTop As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(frmItem) frmItem.Visible AndAlso frmItem.Modal)
        If frmTop Is Nothing Then Exit Sub
        ' A form with a non-public msgbox_text field counts as a message box. Its text is recorded
        ' and the box closed without touching the queue, so queued answers wait for the next other
        ' dialog.
        Dim objText As FieldInfo = frmTop.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If objText IsNot Nothing Then
            gstrMessages.Add(CStr(objText.GetValue(frmTop)))
            frmTop.Close()
        ElseIf mqueAnswer.Count > 0 Then
            If mqueAnswer.Peek()(frmTop) Then mqueAnswer.Dequeue()
        Else
            ' With nothing queued, any other dialog is noted and closed so the test isn't left
            ' blocked inside it.
            gstrMessages.Add("unexpected dialog: " & frmTop.Text)
            frmTop.Close()
        End If
    End Sub

    ''' <summary>
    ''' Searches depth first, each control before its children, in Controls order. The indexes
    ''' callers use depend on this order.
    ''' </summary>
    Friend Function FncControls(Of T As Control)(ByVal ctlParent As Control) As List(Of T)
        Dim lstFound As New List(Of T)
        For Each ctlChild As Control In ctlParent.Controls
            If TypeOf ctlChild Is T Then lstFound.Add(CType(ctlChild, T))
            lstFound.AddRange(FncControls(Of T)(ctlChild))
        Next
        Return lstFound
    End Function

    'ファイルダイアログでstrFileを選ぶ(ファイル名の欄に書き、保存/開くを押す)
    Friend Function FncFile(ByVal strFile As String) As Func(Of Form, Boolean)
        Return Function(frmDialog As Form)
                   ' The file dialog form keeps its FileDialog in a non-public "owner" field; its
                   ' InitialDirectory is recorded before the file is chosen.
                   Dim dlgFile As FileDialog = CType(frmDialog.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frmDialog), FileDialog)
                   gstrDialogDir = dlgFile.InitialDirectory
                   ' The second ComboBox and second Button found are used as the file name box and
                   ' the accept button, which depends on the dialog's control layout.
                   FncControls(Of ComboBox)(frmDialog)(1).Text = strFile
                   FncControls(Of Button)(frmDialog)(1).PerformClick()
                   Return True
               End Function
    End Function

    Friend Function FncClose() As Func(Of Form, Boolean)
        Return Function(frmDialog As Form)
                   frmDialog.Close()
                   Return True
               End Function
    End Function

    'ダイアログに手を加え、intButton番目のボタンを押す
    Friend Function FncDo(ByVal subAction As Action(Of Form), Optional ByVal intButton As Integer = 0) As Func(Of Form, Boolean)
        Return Function(frmDialog As Form)
                   subAction(frmDialog)
                   ' Button index 0 is the first button in FncControls order.
                   FncControls(Of Button)(frmDialog)(intButton).PerformClick()
                   Return True
               End Function
    End Function

    '店舗選択でintIndex番目の店舗にチェックを付け、OKを押す
    Friend Function FncStores(ByVal ParamArray intIndex() As Integer) As Func(Of Form, Boolean)
        Return FncDo(Sub(frmDialog)
                         For Each intI As Integer In intIndex
                             ' Each index is checked in the dialog's first CheckedListBox; FncDo
                             ' then clicks its first button.
                             FncControls(Of CheckedListBox)(frmDialog)(0).SetItemChecked(intI, True)
                         Next
                     End Sub)
    End Function

    Friend Sub SubClose(ByVal frmMain As mFrmMT1280)
        frmMain.Close()
        frmMain.Dispose()
        SubPump(100)
        ' Answers left unused are dropped so they can't answer a dialog in the next test.
        mqueAnswer.Clear()
    End Sub

    'コントロールのクリック(Handles ～.Click の処理が動く)
    Friend Sub SubClick(ByVal ctlItem As Control)
        ' A Label has no public way to raise Click, so the protected OnClick is called, which runs
        ' the form's Click handlers.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctlItem, {EventArgs.Empty})
        SubPump(200)
    End Sub

End Module
