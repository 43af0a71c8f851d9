Option Strict Off
Option Explicit On

Imports plugin
Imports dbr_Common

''' <summary>
''' Plugin that runs one SQL request over ODBC for Oracle, SQL Server, MySQL, PostgreSQL or DB2. Run
''' reads the caller's parameter list into the m_ fields. DbThread connects, builds the statement
''' for the configured RDBMS, executes it into _host.DataTable and disconnects. It then reshapes
''' that table for session, column and key requests. A zero Notify value runs all of this on the
''' calling thread; any other value runs it on m_worker, and dbComplete reports the outcome through
''' the Notify event.
''' </summary>
Public Class clsOdbc

    Implements IPlugin

    ''' <summary>
    ''' Delegate with the same signature as the Notify event, taking the argument list by reference.
    ''' </summary>
    Public Delegate Sub OdbcNotify(ByRef para As Collections.ArrayList)

    ''' <summary>
    ''' Raised only by dbComplete, so only after an asynchronous Run. The list is Nothing when the
    ''' worker finished without a result, otherwise it holds a single element: the exception from
    ''' the worker.
    ''' </summary>
    Public Event Notify(ByRef para As Collections.ArrayList) Implements IPlugin.Notify

    ''' <summary>
    ''' Receives the query result: DbThread assigns and then edits _host.DataTable, so the host must
    ''' be set before Run is called or the first assignment throws.
    ''' </summary>
    Private _host As IPluginHost
    ''' <summary>
    ''' Backing fields of the IPlugin properties; Run takes the credentials and other inputs from
    ''' its parameter list into the m_ fields instead of reading these.
    ''' </summary>
    Private _UserId As String
    Private _UserPassword As String
    Private _ConfigPassword As String
    Private _Tag As Object
    Private _Refresh As Boolean
    Private _LockScreen As Boolean

    ''' <summary>
    ''' Created lazily by the first Connect and then reused for every later run; Connect reopens it
    ''' each time and Disconnect closes it, so one instance serves all calls.
    ''' </summary>
    Private _con As System.Data.Odbc.OdbcConnection = Nothing
    Private _trn As Odbc.OdbcTransaction = Nothing
    ''' <summary>
    ''' Text of the statement most recently built by CreateSQL; ExecuteSql runs it when called
    ''' without SQL, so CreateSQL must run before a bare ExecuteSql call.
    ''' </summary>
    Private _sql As String = ""

    ''' <summary>
    ''' Copies of the caller's parameter list made by Run; DbThread and the SQL builders read these
    ''' rather than taking arguments, so a second Run overwrites them for any run still in progress.
    ''' </summary>
    Private m_LoginUser As String
    Private m_LoginPass As String
    Private m_ConfigPass As String
    Private m_ObjType As String
    Private m_ObjName As String
    ''' <summary>
    ''' Declared as String but assigned an Integer in Run and compared with integers in DbThread;
    ''' Option Strict Off converts both ways, e.g. 8 is stored as "8" and "8" = 8 is True.
    ''' </summary>
    Private m_SqlType As String
    ''' <summary>
    ''' uid read from the configuration in Connect, or an empty string when the element is absent;
    ''' for DB2 it also supplies the default schema.
    ''' </summary>
    Private m_DBuser As String
    ''' <summary>
    ''' Zero selects the synchronous path in Run and makes DbThread publish m_ReturnCode and m_ex;
    ''' any other value runs on m_worker and reports through Notify instead.
    ''' </summary>
    Private m_Notify As Integer
    ''' <summary>
    ''' Reset to -1 at the start of DbThread and set to 0 only by the synchronous branch at its end,
    ''' which is what Run returns in that mode.
    ''' </summary>
    Private m_ReturnCode As Integer
    Private m_ex As Exception
    ''' <summary>
    ''' One worker reused by every asynchronous Run; handlers are re-attached per call, and
    ''' RunWorkerAsync throws InvalidOperationException if the worker is still busy with a previous
    ''' request.
    ''' </summary>
    Private m_worker As New System.ComponentModel.BackgroundWorker()

    ''' <summary>
    ''' DB2 only: uppercased schema chosen in Connect and quoted into every SYSCAT query the DB2
    ''' builder and column lookup issue.
    ''' </summary>
    Private m_schema As String
    ''' <summary>
    ''' DB2 only: database element from the configuration, or an empty string when absent; shown as
    ''' DB_NAME for request type 11.
    ''' </summary>
    Private m_database As String

    ''' <summary>
    ''' 実行するSQL種類
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enmSQL
        ''' <summary>
        ''' The builders also accept bare numbers beyond this enum: 4 and 5 are the Oracle fallbacks
        ''' for 3, 8 lists sessions, ObjectInfo.SubObjectType.ObjectComment lists columns, 10 lists
        ''' indexes, 11 describes one object and 20 runs the object name as SQL.
        ''' </summary>
        Normal = 0      '通常実行
        Display = 1     '検索結果表示
        DataView = 2    'データ定義情報検索
        DataObject = 3  'データ定義文
    End Enum

    ''' <summary>
    ''' Fixed identifier the host uses for this plugin.
    ''' </summary>
    Public ReadOnly Property Name() As String Implements IPlugin.Name
        Get
            Return "OdbcInfo"
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements IPlugin.Description
        Get
            Return "ODBCのSQL実行結果"
        End Get
    End Property

    Public Property Host() As IPluginHost Implements IPlugin.Host
        Get
            Return _host
        End Get
        Set(ByVal Value As IPluginHost)
            _host = Value
        End Set
    End Property

    ''' <summary>
    ''' Version of the assembly that contains this class, as returned by GetExecutingAssembly.
    ''' </summary>
    Public ReadOnly Property Version() As String Implements IPlugin.Version
        Get
            Dim Asm As System.Reflection.Assembly
            Dim Ver As System.Version
            Asm = System.Reflection.Assembly.GetExecutingAssembly()
            Ver = Asm.GetName().Version

            Return Ver.ToString
        End Get
    End Property


    Public Property UserId() As String Implements IPlugin.UserId
        Get
            UserId = _UserId
        End Get
        Set(ByVal Value As String)
            _UserId = Value
        End Set
    End Property

    Public Property UserPassword() As String Implements IPlugin.UserPassword
        Get
            UserPassword = _UserPassword
        End Get
        Set(ByVal Value As String)
            _UserPassword = Value
        End Set
    End Property

    Public Property ConfigPassword() As String Implements IPlugin.ConfigPassword
        Get
            ConfigPassword = _ConfigPassword
        End Get
        Set(ByVal Value As String)
            _ConfigPassword = Value
        End Set
    End Property

    Public Property Tag() As Object Implements IPlugin.Tag
        Get
            Tag = _Tag
        End Get
        Set(ByVal Value As Object)
            _Tag = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored for the host; nothing else in this class reads it.
    ''' </summary>
    Public Property Refresh() As Boolean Implements IPlugin.Refresh
        Get
            Refresh = _Refresh
        End Get
        Set(ByVal Value As Boolean)
            _Refresh = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored for the host; nothing else in this class reads it.
    ''' </summary>
    Public Property LockScreen() As Boolean Implements IPlugin.LockScreen
        Get
            LockScreen = _LockScreen
        End Get
        Set(ByVal Value As Boolean)
            _LockScreen = Value
        End Set
    End Property

    ''' <summary>
    ''' Ignores both arguments and always reports 0.
    ''' </summary>
    Public Function Act(ByVal type As Integer, ByRef para As Collections.ArrayList) As Integer Implements IPlugin.Act
        Return 0
    End Function

    ''' <summary>
    ''' Returns 0 without touching the connection; Disconnect has already closed it at the end of
    ''' each DbThread run.
    ''' </summary>
    Public Function [End]() As Integer Implements IPlugin.End
        Return 0
    End Function

    ''' <summary>
    ''' ODBCを介してSQLを実行する
    ''' </summary>
    ''' <param name="ParameterList">引数リスト</param>
    ''' <returns>0:正常、1:エラー</returns>
    ''' <remarks>
    ''' ParameterList(0) ログインユーザー
    ''' ParameterList(1) パスワード
    ''' ParameterList(2) コンフィグパスワード
    ''' ParameterList(3) オブジェクト種類
    ''' ParameterList(4) オブジェクト名
    ''' ParameterList(5) SQLの種類(0:通常実行/1:検索結果表示/2:データ定義情報検索)
    ''' ParameterList(6) Notify 結果受け取りが必要がどうか
    ''' </remarks>
    Public Function Run(ByRef ParameterList As System.Collections.ArrayList) As Integer Implements IPlugin.Run

        ' This assignment is process-wide: WinForms stops checking any control access made from a
        ' non-UI thread, including accesses that DbThread makes from m_worker's thread through the
        ' host.
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        ' Items 0 to 5 are mandatory; a list with fewer than six entries throws
        ' ArgumentOutOfRangeException here, before anything runs. Values are converted implicitly
        ' because Option Strict is Off.
        Me.m_LoginUser = ParameterList.Item(0)
        Me.m_LoginPass = ParameterList.Item(1)
        Me.m_ConfigPass = ParameterList.Item(2)
        Me.m_ObjType = ParameterList.Item(3)
        Me.m_ObjName = ParameterList.Item(4)
        ' Item 5 must be numeric text or a number; CInt throws InvalidCastException for anything
        ' else, e.g. "10" becomes 10, while "abc" fails before any connection is made.
        Me.m_SqlType = CInt(ParameterList.Item(5))

        'Notify が省略されていれば0扱いとする
        If ParameterList.Count > 6 Then
            ' Any non-zero value in item 6 selects the asynchronous path; a list of exactly six
            ' items behaves as if 0 were passed.
            Me.m_Notify = CInt(ParameterList.Item(6))
        Else
            Me.m_Notify = 0
        End If

        ' Synchronous mode calls DbThread directly with no sender and a throw-away
        ' DoWorkEventArgs. DbThread copies its outcome into m_ReturnCode and m_ex only because
        ' m_Notify is 0. Exceptions raised by its post-processing are not caught there and leave
        ' Run itself.
        If m_Notify = 0 Then
            'Notify を伴わずに実行する場合(同期処理)
            Call DbThread(Nothing, New System.ComponentModel.DoWorkEventArgs(New Object()))

            '結果を返す
            ParameterList.Item(0) = m_ex     'Exceptionを返す
            ' Returns 0 on success or -1 on failure, with the exception (or Nothing) placed in
            ' slot 0 of the caller's own list, overwriting the login user the caller passed.
            Return m_ReturnCode
        End If

        '別スレッドでSQLを実行する(非同期処理)
        '既にイベントを登録していればいったん解除
        '解除せずに登録すると同じイベントが複数回起動されるため
        RemoveHandler m_worker.DoWork, AddressOf DbThread
        ' RemoveHandler on a delegate that is not attached does nothing, so the first Run can
        ' safely remove before adding; every later Run ends with exactly one subscription each.
        RemoveHandler m_worker.RunWorkerCompleted, AddressOf dbComplete
        '改めてイベントを登録する
        AddHandler m_worker.DoWork, AddressOf DbThread
        ' RunWorkerCompleted is raised through the synchronization context captured when
        ' RunWorkerAsync is called, so dbComplete runs on the UI thread when Run is called from
        ' one.
        AddHandler m_worker.RunWorkerCompleted, AddressOf dbComplete
        'スレッドを起動し、アプリケーションの実行を継続する
        'スレッドは起動するので、処理が終了すればイベントが発生し結果を通知する
        m_worker.RunWorkerAsync()

        'すぐに戻る
        Return 0

    End Function

    ''' <summary>
    ''' Opens _con using the configuration file's config/&lt;RDBMS name&gt; section, where the
    ''' element name comes from GetRDBMSName. For DB2 it also settles m_schema and m_database, which
    ''' the DB2 builder needs before any SQL is built. The timeout argument is accepted but not
    ''' read.
    ''' </summary>
    Private Sub Connect(Optional timeout As Integer = -1)
        Dim Xml As Xml.Linq.XDocument
        Dim xResult As Xml.Linq.XElement
        Dim xUser As Xml.Linq.XElement

        ' Reuse is required: DbThread always calls Disconnect, so the connection is closed again
        ' here and its ConnectionString can be replaced, which ADO.NET refuses on an open
        ' connection.
        If _con Is Nothing Then
            _con = New Odbc.OdbcConnection
        End If
        ' The configuration is decoded again on every connect with the config password from the
        ' parameter list, so edits to it take effect on the next run.
        Xml = DecodeUsrFile(cConfigFileName, Me.m_ConfigPass)
        ' uid is optional; XElement.Element returns Nothing for a missing child, hence the check.
        ' A missing config or RDBMS element, however, throws NullReferenceException here.
        xUser = Xml.Element("config").Element(GetRDBMSName).Element("uid")
        If xUser IsNot Nothing Then
            Me.m_DBuser = xUser.Value
        Else
            Me.m_DBuser = ""
        End If
        ' connectionstring is mandatory; if the element is absent, .Value on Nothing throws
        ' NullReferenceException and DbThread reports the failure.
        _con.ConnectionString = Xml.Element("config").Element(GetRDBMSName).Element("connectionstring").Value
        _con.Open()
        ' DB2 schema rule: a non-empty schema element is uppercased and applied with SET SCHEMA.
        ' An empty or absent one falls back to the uppercased uid without SET SCHEMA. E.g. schema
        ' "sales" runs SET SCHEMA SALES, while no schema and uid "db2usr" gives m_schema "DB2USR".
        If isRdbmsDB2() Then
            xResult = Xml.Element("config").Element(GetRDBMSName).Element("schema")
            If xResult IsNot Nothing Then
                Me.m_schema = xResult.Value.ToUpper()
                If Me.m_schema <> "" Then
                    ' Runs only after Open because ExecuteSql uses _con; the SET SCHEMA statement
                    ' is built directly from the configured text.
                    Call Me.ExecuteSql(SQL:="SET SCHEMA " & Me.m_schema)
                Else
                    Me.m_schema = Me.m_DBuser.ToUpper()
                End If
            Else
                Me.m_schema = Me.m_DBuser.ToUpper()
            End If
            ' database is optional and only feeds the literal DB_NAME of the DB2 type 11 query.
            xResult = Xml.Element("config").Element(GetRDBMSName).Element("database")
            If xResult IsNot Nothing Then
                Me.m_database = xResult.Value
            Else
                Me.m_database = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wraps any failure from Close in an exception titled "Disconnect Error" with the cause as
    ''' InnerException. Closing an already closed connection is a no-op in ADO.NET, so repeated
    ''' calls succeed. DbThread's error path ignores whatever this throws.
    ''' </summary>
    Private Sub Disconnect()
        Try
            _con.Close()
        Catch ex As Exception
            Throw New Exception("Disconnect Error", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the builder for the configured RDBMS and stores its text in _sql for a later bare
    ''' ExecuteSql. isScript is True only when objtype equals CStr of the
    ''' ObjectInfo.ObjectType.Script value, compared as text. The user argument is not passed on.
    ''' </summary>
    Private Sub CreateSQL(user As String,
                          objtype As String,
                          objname As String,
                          type As enmSQL)

        ' Cleared first so that, for an RDBMS with no builder, _sql holds an empty string after
        ' ErrMsg instead of the previous request's statement.
        _sql = ""
        If isRdbmsOracle() Then
            ' The enum is passed as its Integer value; a type that matches no Case leaves the
            ' freshly cleared builder untouched.
            _sql = CreateSQL_Oracle(CInt(type), objname, objtype = CStr(ObjectInfo.ObjectType.Script))
        ElseIf isRdbmsSqlServer() Then
            _sql = CreateSQL_SQLServer(CInt(type), objname, objtype = CStr(ObjectInfo.ObjectType.Script))
        ElseIf isRdbmsMySql() Then
            _sql = CreateSQL_MySQL(CInt(type), objname, objtype = CStr(ObjectInfo.ObjectType.Script))
        ElseIf isRdbmsPostgreSql() Then
            _sql = CreateSQL_PostgreSQL(CInt(type), objname, objtype = CStr(ObjectInfo.ObjectType.Script))
        ElseIf isRdbmsDB2() Then
            _sql = CreateSQL_DB2(CInt(type), objname, objtype = CStr(ObjectInfo.ObjectType.Script))
        Else
            ErrMsg(My.Resources.NotSupprted)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Oracle接続時のSQL作成
    ''' </summary>
    ''' <param name="type">SQLタイプ</param>
    ''' <param name="objname">オブジェクト名</param>
    ''' <returns>SQL文</returns>
    ''' <remarks>
    ''' SQLタイプは以下の通り<br/>
    ''' 0:通常実行<br/>
    ''' 1:検索結果表示<br/>
    ''' 2:データ定義情報検索<br/>
    ''' 3:データ定義文<br/>
    ''' </remarks>
    Private Function CreateSQL_Oracle(type As Integer,
                                      objname As String,
                                      isScript As Boolean) As String

        ' A new builder per call; objname is either a table or view name, a script file name
        ' (isScript), or a whole statement (type 20).
        Dim sql As New SQLBuilder

        sql.Clear()
        Select Case type
            ' Normal: a script's text is wrapped as an inline view, otherwise the whole object is
            ' selected. In the free edition a ROWNUM cap is appended; e.g. with a limit of 100 the
            ' tail is WHERE ROWNUM<=100.
            Case CInt(enmSQL.Normal)
                '通常実行の場合はオブジェクト名に記載されているSQLを実行する
                If isScript Then
                    ' The script path is cScriptFilePath() followed directly by objname; a missing
                    ' file makes StreamReader throw FileNotFoundException, which DbThread rethrows
                    ' because Normal is not a fallback type.
                    Using sr As New IO.StreamReader(cScriptFilePath() & objname)
                        sql.Append("SELECT * FROM (")
                        sql.Append(sr.ReadToEnd)
                        sql.Append(")")
                    End Using
                Else
                    sql.Append("SELECT * FROM {0}", objname)
                End If
                If isEditionFree() = True Then
                    '無償版の場合は条件を加える
                    sql.Append("WHERE ROWNUM<={0}", GetMaxLinesAtFreeEdition)
                End If

            ' Display for a script builds one synthetic row from DUAL. It holds the file name,
            ' fixed SCRIPT/VALID labels, the file's creation and last write times as TIMESTAMP
            ' literals in yyyy-MM-dd HH:mm:ss form, and the row count of the script's query.
            Case CInt(enmSQL.Display)
                'SQL文はオブジェクト名に指定されるスクリプトファイルから作成する
                If isScript Then
                    Dim fi As New IO.FileInfo(cScriptFilePath() & objname)
                    Dim sr As IO.StreamReader
                    sql.Append("SELECT")
                    sql.Append(" '{0}' OBJECT_NAME", objname)
                    sql.Append(",'{0}' OBJECT_TYPE", "SCRIPT")
                    sql.Append(",'{0}' STATUS", "VALID")
                    sql.Append(",TIMESTAMP '{0}' CREATED", fi.CreationTime.ToString("yyyy-MM-dd HH:mm:ss"))
                    sql.Append(",TIMESTAMP '{0}' LAST_DDL_TIME", fi.LastWriteTime.ToString("yyyy-MM-dd HH:mm:ss"))
                    sr = New IO.StreamReader(cScriptFilePath() & objname)
                    ' The script text is placed between line breaks inside the COUNT subquery so
                    ' that a script ending in a -- line comment cannot comment out the closing
                    ' parentheses.
                    Try
                        '改行入り　指定
                        sql.Append(",(SELECT COUNT(*) FROM (" & vbCrLf & "{0}" & vbCrLf & ")) AS COUNT", sr.ReadToEnd)
                    Finally
                        ' Finally closes the reader even when ReadToEnd or Append throws, since
                        ' this branch does not use a Using block.
                        If sr IsNot Nothing Then sr.Dispose()
                    End Try
                    sql.Append("FROM DUAL")
                Else
                    ' Display for a table or view: its USER_OBJECTS row plus a COUNT(*) over the
                    ' object. OBJECT_NAME is compared exactly as passed, so the name's case must
                    ' match the dictionary, where Oracle keeps unquoted names in uppercase.
                    sql.Append("SELECT")
                    sql.Append("       OBJECT_NAME,")
                    sql.Append("       OBJECT_TYPE,")
                    sql.Append("       STATUS,")
                    sql.Append("       CREATED,")
                    sql.Append("       LAST_DDL_TIME,")
                    sql.Append("       (SELECT COUNT(*) FROM {0}) AS COUNT", objname)
                    sql.Append("FROM   USER_OBJECTS")
                    sql.Append("WHERE  OBJECT_NAME='{0}'", objname)
                End If

            ' DataView: every table, view and synonym of the current user with its table comment.
            ' Names starting with BIN$ are excluded, which keeps recycle-bin entries out of the
            ' list.
            Case CInt(enmSQL.DataView)
                sql.Append("SELECT")
                sql.Append("       OBJECT_NAME,")
                sql.Append("       OBJECT_TYPE,")
                sql.Append("       STATUS,")
                sql.Append("       CREATED,")
                sql.Append("       LAST_DDL_TIME,")
                sql.Append("       (SELECT COMMENTS FROM USER_TAB_COMMENTS WHERE TABLE_NAME=OBJECT_NAME) ""COMMENT"" ")
                sql.Append("FROM   USER_OBJECTS")
                sql.Append("WHERE  OBJECT_TYPE IN ('TABLE','VIEW','SYNONYM')")
                sql.Append("AND    NOT (OBJECT_NAME LIKE 'BIN$%')")

            ' DataObject: instance summary with the alert log location from V$DIAG_INFO. If this
            ' fails, DbThread retries as type 4, which reads background_dump_dest from
            ' V$PARAMETER. If 4 also fails, type 5 returns NULL for ALERT_LOG, so 3 → 4 → 5 is the
            ' fallback chain.
            Case CInt(enmSQL.DataObject)
                sql.Append("SELECT")
                sql.Append("         ( SELECT Q.BANNER")
                sql.Append("           FROM   V$VERSION Q")
                sql.Append("           WHERE  ROWNUM = 1")
                sql.Append("         ) AS RDBMS")
                sql.Append("        ,A.STATUS AS STATUS")
                sql.Append("        ,A.STARTUP_TIME")
                sql.Append("        ,SYSDATE        AS SYSTEM_TIME")
                sql.Append("        ,A.INSTANCE_NAME AS INSTANCE")
                sql.Append("        ,A.HOST_NAME AS HOST")
                sql.Append("        ,SYS_CONTEXT( 'userenv','session_user' ) AS ""USER""")
                sql.Append("        ,( SELECT Q.VALUE")
                sql.Append("           FROM   V$DIAG_INFO Q")
                sql.Append("           WHERE  Q.NAME = 'Diag Alert'")
                sql.Append("        ) AS ALERT_LOG")
                sql.Append("FROM     V$INSTANCE A    ")

            Case 4
                sql.Append("SELECT")
                sql.Append("         ( SELECT Q.BANNER")
                sql.Append("           FROM   V$VERSION Q")
                sql.Append("           WHERE  ROWNUM = 1")
                sql.Append("         ) AS RDBMS")
                sql.Append("        ,A.STATUS AS STATUS")
                sql.Append("        ,A.STARTUP_TIME")
                sql.Append("        ,SYSDATE        AS SYSTEM_TIME")
                sql.Append("        ,A.INSTANCE_NAME AS INSTANCE")
                sql.Append("        ,A.HOST_NAME AS HOST")
                sql.Append("        ,SYS_CONTEXT( 'userenv','session_user' ) AS ""USER""")
                sql.Append("        ,( SELECT Q.VALUE")
                sql.Append("           FROM   V$PARAMETER Q")
                sql.Append("           WHERE  Q.NAME = 'background_dump_dest'")
                sql.Append("        ) AS ALERT_LOG")
                sql.Append("FROM     V$INSTANCE A    ")

            Case 5
                sql.Append("SELECT")
                sql.Append("         ( SELECT Q.BANNER")
                sql.Append("           FROM   V$VERSION Q")
                sql.Append("           WHERE  ROWNUM = 1")
                sql.Append("         ) AS RDBMS")
                sql.Append("        ,A.STATUS AS STATUS")
                sql.Append("        ,A.STARTUP_TIME")
                sql.Append("        ,SYSDATE        AS SYSTEM_TIME")
                sql.Append("        ,A.INSTANCE_NAME AS INSTANCE")
                sql.Append("        ,A.HOST_NAME AS HOST")
                sql.Append("        ,SYS_CONTEXT( 'userenv','session_user' ) AS ""USER""")
                sql.Append("        ,NULL AS ALERT_LOG")
                sql.Append("FROM     V$INSTANCE A    ")

            ' Sessions: SYSDATE and LOGON_TIME are selected so DbThread can compute ELAPSED and
            ' then drop both. ELAPSED is a one-space placeholder, and COMMAND is the AUDIT_ACTIONS
            ' name of the session's command code.
            Case 8
                sql.Append("SELECT")
                sql.Append("     STATUS")
                sql.Append("    ,OSUSER")
                sql.Append("    ,TERMINAL")
                sql.Append("    ,PROGRAM")
                sql.Append("    ,SYSDATE")
                sql.Append("    ,LOGON_TIME")
                sql.Append("    ,' ' AS ELAPSED")
                sql.Append("    ,(SELECT NAME FROM AUDIT_ACTIONS WHERE ACTION=COMMAND) COMMAND")
                sql.Append("FROM V$SESSION")
                sql.Append("ORDER BY LOGON_TIME DESC")

            ' Column list of one table: the comment falls back to the column name via NVL.
            ' PK_INDEX is the column's position in the primary key index, found through the
            ' outer-joined PK subquery. DATA_LEN1/2 start as 0 and are filled by DbThread from
            ' length, precision and scale.
            Case CInt(ObjectInfo.SubObjectType.ObjectComment)
                sql.Append("SELECT")
                sql.Append("      T.TABLE_NAME,")
                sql.Append("      T.COLUMN_NAME,")
                sql.Append("      NVL(C.COMMENTS,T.COLUMN_NAME) COMMENTS,")
                sql.Append("      T.DATA_TYPE,")
                sql.Append("      T.DATA_LENGTH,")
                sql.Append("      T.DATA_PRECISION,")
                sql.Append("      T.DATA_SCALE,")
                sql.Append("        0 DATA_LEN1,")
                sql.Append("        0 DATA_LEN2,")
                sql.Append("      T.NULLABLE,")
                sql.Append("      T.DATA_DEFAULT,")
                sql.Append("        PK.COLUMN_POSITION PK_INDEX")
                sql.Append("FROM")
                sql.Append("      USER_TAB_COLUMNS  T,")
                sql.Append("      USER_COL_COMMENTS C, ")
                sql.Append("(")
                sql.Append("    select   c.table_name")
                sql.Append("            ,c.constraint_name")
                sql.Append("            ,c.constraint_type")
                sql.Append("            ,n.column_name")
                sql.Append("            ,n.column_position")
                sql.Append("    from user_constraints c")
                sql.Append("        ,user_indexes     i")
                sql.Append("        ,user_ind_columns n")
                sql.Append("    where c.table_name='{0}'", objname)
                sql.Append("    and   c.table_name=i.table_name")
                sql.Append("    and   c.index_name=i.index_name")
                sql.Append("    and   c.index_name=n.index_name")
                sql.Append("    and   c.constraint_type='P'")
                sql.Append(") PK")
                sql.Append("WHERE T.TABLE_NAME='{0}'", objname)
                sql.Append("AND   T.TABLE_NAME=C.TABLE_NAME(+)")
                sql.Append("AND   T.COLUMN_NAME=C.COLUMN_NAME(+)")
                sql.Append("AND   T.TABLE_NAME=PK.TABLE_NAME(+)")
                sql.Append("AND   T.COLUMN_NAME=PK.COLUMN_NAME(+)")
                sql.Append("ORDER BY T.COLUMN_ID")

            ' Index columns of one table, with CONSTRAINT_TYPE taken from a constraint of the same
            ' name as the index when one exists. The ordering groups the rows by constraint type,
            ' then index and column position.
            Case 10
                sql.Append("SELECT")
                sql.Append(vbTab & " I.TABLE_NAME")
                sql.Append(vbTab & ",I.INDEX_NAME")
                sql.Append(vbTab & ",C.CONSTRAINT_TYPE")
                sql.Append(vbTab & ",N.COLUMN_NAME")
                sql.Append(vbTab & ",N.COLUMN_POSITION")
                sql.Append("FROM ")
                sql.Append(vbTab & "  USER_INDEXES I")
                sql.Append(vbTab & " ,USER_IND_COLUMNS N")
                sql.Append(vbTab & " ,USER_CONSTRAINTS C")
                sql.Append(vbTab & " ,USER_OBJECTS      T")
                sql.Append("WHERE I.TABLE_NAME='{0}' ", objname)
                sql.Append("AND   I.INDEX_NAME=N.INDEX_NAME")
                sql.Append("AND   I.INDEX_NAME=C.CONSTRAINT_NAME(+)")
                sql.Append("AND   T.OBJECT_NAME=I.TABLE_NAME(+)")
                sql.Append("ORDER BY C.CONSTRAINT_TYPE, I.TABLE_NAME,I.INDEX_NAME,N.COLUMN_POSITION")

            ' Details of one object: its dates, database and current schema names, comment and
            ' type. The inner join to USER_TAB_COMMENTS returns no row for objects that have no
            ' entry there.
            Case 11
                sql.Append("SELECT")
                sql.Append(vbTab & " O.CREATED")
                sql.Append(vbTab & ",O.LAST_DDL_TIME")
                sql.Append(vbTab & ",SYS_CONTEXT('USERENV','DB_NAME') DB_NAME")
                sql.Append(vbTab & ",SYS_CONTEXT('USERENV','CURRENT_SCHEMA') SCHEMA")
                sql.Append(vbTab & ",C.COMMENTS ")
                sql.Append(vbTab & ",O.OBJECT_TYPE AS ""TYPE""")
                sql.Append("FROM ")
                sql.Append(vbTab & " USER_OBJECTS O")
                sql.Append(vbTab & ",USER_TAB_COMMENTS C")
                sql.Append("WHERE O.OBJECT_NAME='{0}'", objname)
                sql.Append("AND   O.OBJECT_NAME=C.TABLE_NAME")

            ' Type 20 passes objname through unchanged, so the caller supplies the complete
            ' statement.
            Case 20
                '完成したSQLを引数から取得する
                sql.Append(objname)

        End Select

        Return sql.ToString
    End Function

    ''' <summary>
    ''' SQL Serverのメジャーバージョンを返す
    ''' </summary>
    ''' <returns>メジャーバージョン</returns>
    ''' <remarks></remarks>
    Private Function ssVersion() As Integer
        ' Returns the SQL Server major version: the text before the first dot of
        ' SERVERPROPERTY('productversion'), e.g. "12.0.1" gives 12. It returns -1 when the query
        ' yields no rows, and throws when the value is NULL or has no dot after the first
        ' character. Each call runs a query.
        Dim dt As Data.DataTable = Nothing
        Dim Version As Integer = -1
        Dim v As String
        Dim pos As Integer

        Try
            dt = ExecuteSql(SQL:="SELECT SERVERPROPERTY('productversion')")
        Catch ex As Exception
            WriteTraceLogE(ex)
            Throw ex
        End Try
        If dt IsNot Nothing Then
            If dt.Rows.Count > 0 Then
                If IsDBNull(dt.Rows(0)(0)) Then
                    Throw New Exception("SQL Server のバージョン情報の取得に失敗")
                End If
                v = dt.Rows(0)(0).ToString
                pos = v.IndexOf(".")
                If pos > 0 Then
                    Version = CInt(v.Substring(0, pos))
                Else
                    Throw New Exception("SQL Server のバージョン情報の取得に失敗")
                End If
            End If
        End If

        Return Version
    End Function

    ''' <summary>
    ''' SQL Server接続時のSQL作成
    ''' </summary>
    ''' <param name="type">SQLタイプ</param>
    ''' <param name="objname">オブジェクト名</param>
    ''' <returns>SQL文</returns>
    ''' <remarks>
    ''' SQLタイプは以下の通り<br/>
    ''' 0:通常実行<br/>
    ''' 1:検索結果表示<br/>
    ''' 2:データ定義情報検索<br/>
    ''' 3:データ定義文<br/>
    ''' </remarks>
    Private Function CreateSQL_SQLServer(type As Integer,
                                         objname As String,
                                         isScript As Boolean) As String

        ' stmt holds the unlimited query for Normal so it can either be used as is or wrapped in a
        ' TOP clause.
        Dim sql As New SQLBuilder
        Dim stmt As String

        sql.Clear()
        Select Case type
            ' Normal: a script is wrapped as a derived table aliased DUMMY, because SQL Server
            ' rejects an unaliased derived table. A table name is bracketed, e.g. Orders gives
            ' SELECT * FROM [Orders].
            Case CInt(enmSQL.Normal)
                '通常実行の場合はオブジェクト名に記載されているSQLを実行する
                If isScript Then
                    Using sr As New IO.StreamReader(cScriptFilePath() & objname)
                        stmt = "SELECT * FROM (" & vbCrLf &
                               sr.ReadToEnd & ") DUMMY"
                    End Using
                Else
                    stmt = "SELECT * FROM [" & objname & "]"
                End If
                ' The free edition wraps stmt again: SELECT TOP n * FROM (stmt) DUMMY, so the cap
                ' applies to both table and script queries.
                If isEditionFree() = True Then
                    '無償版の場合は条件を加える
                    sql.Append("SELECT TOP {0} * FROM (", GetMaxLinesAtFreeEdition)
                    sql.Append("{0}", stmt)
                    sql.Append(") DUMMY", GetMaxLinesAtFreeEdition, stmt)
                Else
                    sql.Append(stmt)
                End If

            Case CInt(enmSQL.Display)
                'SQL文はオブジェクト名に指定されるスクリプトファイルから作成する
                If isScript Then
                    Dim fi As New IO.FileInfo(cScriptFilePath() & objname)
                    Dim sr As IO.StreamReader
                    sql.Append("SELECT")
                    sql.Append(" '{0}' OBJECT_NAME", objname)
                    sql.Append(",'{0}' OBJECT_TYPE", "SCRIPT")
                    sql.Append(",'{0}' STATUS", "VALID")
                    ' The file times are cast from yyyy-MM-dd HH:mm:ss text to DATETIME so the
                    ' script row has the same column types as a real object row.
                    sql.Append(",CAST('{0}' AS DATETIME) CREATED", fi.CreationTime.ToString("yyyy-MM-dd HH:mm:ss"))
                    sql.Append(",CAST('{0}' AS DATETIME) LAST_DDL_TIME", fi.LastWriteTime.ToString("yyyy-MM-dd HH:mm:ss"))
                    sr = New IO.StreamReader(cScriptFilePath() & objname)
                    Try
                        '改行入り　指定
                        sql.Append(",(SELECT COUNT(*) FROM (" & vbCrLf & "{0}" & vbCrLf & ") AS DUMMY ) AS COUNT", sr.ReadToEnd)
                    Finally
                        If sr IsNot Nothing Then sr.Dispose()
                    End Try
                Else
                    ' Version split: 8 uses the legacy sysobjects table, 9 and above the catalog
                    ' views. Any other result, including -1 from an empty version query, appends
                    ' nothing. When the first test fails, ssVersion runs a second query for the
                    ' ElseIf.
                    If ssVersion() = 8 Then
                        sql.Append("select ")
                        sql.Append("t.name as OBJECT_NAME, ")
                        sql.Append("case t.xtype when 'U' then 'TABLE' when 'V' then 'VIEW' when 'SN' then 'SYNONYM' end AS OBJECT_TYPE,")
                        sql.Append("' ' AS STATUS,")
                        sql.Append("t.crdate AS CREATED,")
                        sql.Append("t.crdate AS LAST_DDL_TIME,")
                        sql.Append("(select count(*) from {0}) AS COUNT", objname)
                        sql.Append("from sysobjects t")
                        sql.Append("where t.xtype in ('U','V','SN')")
                        sql.Append("AND   t.NAME='{0}'", objname)
                        ' uid=user_id() limits the match to objects owned by the current user; the
                        ' newer branch does the same with the caller's default schema.
                        sql.Append("and uid=user_id()")
                    ElseIf ssVersion() >= 9 Then
                        sql.Append("SELECT")
                        sql.Append("     O.NAME         AS OBJECT_NAME")
                        sql.Append("    ,CASE O.TYPE WHEN 'U' THEN 'TABLE' WHEN 'V' THEN 'VIEW' WHEN 'SN' THEN 'SYNONYM' END AS OBJECT_TYPE")
                        sql.Append("    ,' '            AS STATUS")
                        sql.Append("    ,O.CREATE_DATE  AS CREATED")
                        sql.Append("    ,O.MODIFY_DATE  AS LAST_DDL_TIME")
                        sql.Append("    ,(SELECT COUNT(*) FROM {0}) AS COUNT", objname)
                        sql.Append("FROM SYS.OBJECTS O")
                        sql.Append("LEFT JOIN SYS.EXTENDED_PROPERTIES E")
                        ' For top-level objects PARENT_OBJECT_ID is 0, so matching it to MINOR_ID
                        ' picks the object's own MS_DESCRIPTION rather than a column-level one.
                        sql.Append("     ON   O.OBJECT_ID=E.MAJOR_ID AND O.PARENT_OBJECT_ID=E.MINOR_ID AND E.NAME='MS_DESCRIPTION'")
                        sql.Append("WHERE O.TYPE IN ('U','V','SN')")
                        sql.Append("AND   O.NAME='{0}'", objname)
                        sql.Append("and o.schema_id=schema_id()")

                    End If
                End If

            ' DataView uses the same version split as Display and returns the description as
            ' COMMENT instead of a row count; version 8 reads it from sysproperties.
            Case CInt(enmSQL.DataView)
                If ssVersion() = 8 Then
                    sql.Append("select ")
                    sql.Append("t.name as OBJECT_NAME, ")
                    sql.Append("case t.xtype when 'U' then 'TABLE' when 'V' then 'VIEW' when 'SN' then 'SYNONYM' end AS OBJECT_TYPE,")
                    sql.Append("' ' AS STATUS,")
                    sql.Append("t.crdate AS CREATED,")
                    sql.Append("t.crdate AS LAST_DDL_TIME,")
                    sql.Append("(select value from sysproperties p where p.id=t.id and type=3 and p.name='MS_Description') AS COMMENT")
                    sql.Append("from sysobjects t")
                    sql.Append("where t.xtype in ('U','V','SN')")
                    sql.Append("and t.uid=user_id()")
                ElseIf ssVersion() >= 9 Then
                    sql.Append("SELECT")
                    sql.Append("     O.NAME         AS OBJECT_NAME")
                    sql.Append("    ,CASE O.TYPE WHEN 'U' THEN 'TABLE' WHEN 'V' THEN 'VIEW' WHEN 'SN' THEN 'SYNONYM' END AS OBJECT_TYPE")
                    sql.Append("    ,' '            AS STATUS")
                    sql.Append("    ,O.CREATE_DATE  AS CREATED")
                    sql.Append("    ,O.MODIFY_DATE  AS LAST_DDL_TIME")
                    sql.Append("    ,E.VALUE        AS COMMENT")
                    sql.Append("FROM SYS.OBJECTS O")
                    sql.Append("LEFT JOIN SYS.EXTENDED_PROPERTIES E")
                    sql.Append("     ON   O.OBJECT_ID=E.MAJOR_ID AND O.PARENT_OBJECT_ID=E.MINOR_ID AND E.NAME='MS_DESCRIPTION'")
                    sql.Append("WHERE O.TYPE IN ('U','V','SN')")
                    sql.Append("and o.schema_id=schema_id()")
                End If

            ' DataObject: version banner, database status, the login time of the first
            ' sysprocesses row as STARTUP_TIME, the current time, the instance name with a fixed
            ' label when it is NULL (the default instance), the machine name and the login name.
            Case CInt(enmSQL.DataObject)
                sql.Append("SELECT")
                sql.Append("     @@VERSION                                                  AS RDBMS")
                sql.Append("    ,DATABASEPROPERTYEX(DB_NAME(),'status')                     AS STATUS")
                sql.Append("    ,(SELECT TOP 1 LOGIN_TIME FROM MASTER.DBO.SYSPROCESSES)     AS STARTUP_TIME")
                sql.Append("    ,CURRENT_TIMESTAMP                                          AS SYSTEM_TIME")
                sql.Append("    ,ISNULL(SERVERPROPERTY('instancename'),'(標準)')            AS INSTANCE")
                sql.Append("    ,SERVERPROPERTY('machinename')                              AS HOST")
                sql.Append("    ,SUSER_SNAME()                                              AS [USER]")

            ' VB Select Case never falls through, so types 4 and 5 match these empty Cases and
            ' leave the builder empty; only type 8 reaches the session query.
            Case 4
            Case 5
            Case 8
                ' Sessions from sysprocesses, with columns aliased to the Oracle names (OSUSER,
                ' TERMINAL, SYSDATE, LOGON_TIME, COMMAND) so DbThread's shared Oracle/SQL
                ' Server/DB2 post-processing can compute ELAPSED and rename captions.
                sql.Append("SELECT")
                sql.Append("     P.STATUS")
                sql.Append("    ,P.LOGINAME AS OSUSER")
                sql.Append("    ,P.HOSTNAME AS TERMINAL")
                sql.Append("    ,P.PROGRAM_NAME AS PROGRAM")
                sql.Append("    ,CURRENT_TIMESTAMP AS SYSDATE")
                sql.Append("    ,P.LOGIN_TIME AS LOGON_TIME")
                sql.Append("    ,' ' AS ELAPSED")
                sql.Append("    ,CMD AS COMMAND")
                sql.Append("FROM MASTER.DBO.SYSPROCESSES P")
                sql.Append("ORDER BY P.LOGIN_TIME DESC")

            ' Returns no rows on purpose: WHERE 0=1 only fixes the twelve result columns. DbThread
            ' then appends one row per column from sp_columns and sp_pkeys, in this same column
            ' order.
            Case CInt(ObjectInfo.SubObjectType.ObjectComment)
                sql.Append("SELECT")
                sql.Append("      ' '  TABLE_NAME,")
                sql.Append("      ' '  COLUMN_NAME,")
                sql.Append("      ' '  COMMENTS,")
                sql.Append("      ' '  DATA_TYPE,")
                sql.Append("      NULL DATA_LENGTH,")
                sql.Append("      NULL DATA_PRECISION,")
                sql.Append("      NULL DATA_SCALE,")
                sql.Append("        0  DATA_LEN1,")
                sql.Append("        0  DATA_LEN2,")
                sql.Append("      ' '  NULLABLE,")
                sql.Append("      ' '  DATA_DEFAULT,")
                sql.Append("        0  PK_INDEX")
                sql.Append("WHERE 0=1")
            ' Empty five-column shape again; DbThread appends rows built from sp_pkeys and
            ' sp_statistics in this order.
            Case 10
                sql.Append("SELECT")
                sql.Append("    ' ' TABLE_NAME,")
                sql.Append("    ' ' INDEX_NAME,")
                sql.Append("    ' ' CONSTRAINT_TYPE,")
                sql.Append("    ' ' COLUMN_NAME,")
                sql.Append("    0   COLUMN_POSITION")
                sql.Append("WHERE 0=1")

            ' Type 11 first appends a placeholder row shape, but Clear discards it at once, so
            ' only the version-specific query below is sent.
            Case 11
                sql.Append("SELECT")
                sql.Append("    GETDATE() ""CREATED"",")
                sql.Append("    GETDATE() ""LAST_DDL_TIME"",")
                sql.Append("    'でーびー' ""DB_NAME"",")
                sql.Append("    'すきーま' ""SCHEMA"",")
                sql.Append("    'こめんと'   ""COMMENTS"",")
                sql.Append("    'てーぶる'   ""TYPE""")
                sql.Append("WHERE 0=1")
                sql.Clear()
                If ssVersion() = 8 Then
                    sql.Append("select ")
                    sql.Append("t.crdate AS CREATED,")
                    sql.Append("t.crdate AS LAST_DDL_TIME,")
                    ' DB_NAME here holds the instance name, or a fixed label when the instance
                    ' name is NULL, and SCHEMA is the current user name.
                    sql.Append("isnull(serverproperty('instancename'),'(規定のインスタンス)') DB_NAME,")
                    sql.Append("user_name() as ""SCHEMA"",")
                    sql.Append("(select value from sysproperties p where p.id=t.id and type=3 and p.name='MS_Description') AS COMMENTS,")
                    sql.Append("case t.xtype when 'U' then 'TABLE' when 'V' then 'VIEW' when 'SN' then 'SYNONYM' end AS TYPE")
                    sql.Append("from sysobjects t")
                    sql.Append("where t.xtype in ('U','V','SN')")
                    sql.Append("AND   t.name='{0}'", objname)

                Else
                    ' When the major version is neither 8 nor 9 or above, this leaves the builder
                    ' empty after the Clear.
                    If ssVersion() >= 9 Then
                        sql.Append("SELECT")
                        sql.Append("     O.CREATE_DATE  AS CREATED")
                        sql.Append("    ,O.MODIFY_DATE  AS LAST_DDL_TIME")
                        sql.Append("    ,isnull(serverproperty('instancename'),'(規定のインスタンス)') DB_NAME")
                        sql.Append("    ,schema_name() as ""SCHEMA""")
                        sql.Append("    ,E.VALUE        AS COMMENTS")
                        sql.Append("    ,CASE O.TYPE WHEN 'U' THEN 'TABLE' WHEN 'V' THEN 'VIEW' WHEN 'SN' THEN 'SYNONYM' END AS TYPE")
                        sql.Append("FROM SYS.OBJECTS O")
                        sql.Append("LEFT JOIN SYS.EXTENDED_PROPERTIES E")
                        sql.Append("     ON   O.OBJECT_ID=E.MAJOR_ID AND O.PARENT_OBJECT_ID=E.MINOR_ID AND E.NAME='MS_DESCRIPTION'")
                        sql.Append("WHERE O.TYPE IN ('U','V','SN')")
                        sql.Append("AND   O.NAME='{0}'", objname)
                    End If

                End If

            ' Type 20 passes objname through unchanged as a complete statement.
            Case 20
                '完成したSQLを引数から取得する
                sql.Append(objname)

        End Select

        Return sql.ToString
    End Function

    ''' <summary>
    ''' MySQL接続時のSQL作成
    ''' </summary>
    ''' <param name="type">SQLタイプ</param>
    ''' <param name="objname">オブジェクト名</param>
    ''' <returns>SQL文</returns>
    ''' <remarks>
    ''' SQLタイプは以下の通り<br/>
    ''' 0:通常実行<br/>
    ''' 1:検索結果表示<br/>
    ''' 2:データ定義情報検索<br/>
    ''' 3:データ定義文<br/>
    ''' </remarks>
    Private Function CreateSQL_MySQL(type As Integer,
                                     objname As String,
                                     isScript As Boolean) As String

        ' MySQL builder; the type codes mean the same as for the other RDBMS builders.
        Dim sql As New SQLBuilder

        sql.Clear()
        Select Case type

            ' Normal: MySQL also needs an alias on the derived table, hence DUMMY. The free
            ' edition appends LIMIT 0,n, i.e. offset 0 and at most n rows.
            Case CInt(enmSQL.Normal)
                '通常実行の場合はオブジェクト名に記載されているSQLを実行する
                If isScript Then
                    Using sr As New IO.StreamReader(cScriptFilePath() & objname)
                        sql.Append("SELECT * FROM (")
                        sql.Append(sr.ReadToEnd)
                        sql.Append(") DUMMY ")
                    End Using
                Else
                    sql.Append("SELECT * FROM {0}", objname)
                End If
                If isEditionFree() = True Then
                    '無償版の場合は条件を加える
                    sql.Append("LIMIT 0,{0}", GetMaxLinesAtFreeEdition)
                End If

            ' Script Display: the file times stay plain string literals, and the COUNT subquery is
            ' aliased because MySQL requires it.
            Case CInt(enmSQL.Display)
                'SQL文はオブジェクト名に指定されるスクリプトファイルから作成する
                If isScript Then
                    Dim fi As New IO.FileInfo(cScriptFilePath() & objname)
                    Dim sr As IO.StreamReader
                    sql.Append("SELECT")
                    sql.Append(" '{0}' OBJECT_NAME", objname)
                    sql.Append(",'{0}' OBJECT_TYPE", "SCRIPT")
                    sql.Append(",'{0}' STATUS", "VALID")
                    sql.Append(",'{0}' CREATED", fi.CreationTime.ToString("yyyy-MM-dd HH:mm:ss"))
                    sql.Append(",'{0}' LAST_DDL_TIME", fi.LastWriteTime.ToString("yyyy-MM-dd HH:mm:ss"))
                    sr = New IO.StreamReader(cScriptFilePath() & objname)
                    Try
                        '改行入り　指定
                        sql.Append(",(SELECT COUNT(*) FROM (" & vbCrLf & "{0}" & vbCrLf & ") AS DUMMY ) AS COUNT", sr.ReadToEnd)
                    Finally
                        If sr IsNot Nothing Then sr.Dispose()
                    End Try
                Else
                    ' Display for a table: SCHEMA() is the current database, so only objects in it
                    ' match. Its CREATE_TIME and UPDATE_TIME serve as the dates, and STATUS is
                    ' NULL.
                    sql.Append("SELECT")
                    sql.Append("     TABLE_NAME OBJECT_NAME")
                    sql.Append("    ,TABLE_TYPE OBJECT_TYPE")
                    sql.Append("    ,NULL STATUS")
                    sql.Append("    ,CREATE_TIME CREATED")
                    sql.Append("    ,UPDATE_TIME LAST_DDL_TIME")
                    sql.Append("    ,(SELECT COUNT(*) FROM {0}) AS COUNT", objname)
                    sql.Append("FROM INFORMATION_SCHEMA.TABLES")
                    sql.Append("WHERE  TABLE_NAME='{0}'", objname)
                    sql.Append("AND     TABLE_SCHEMA=SCHEMA()")
                End If

            ' DataView: BASE TABLE is reported as TABLE. The comment falls back to the table name
            ' for views or when TABLE_COMMENT is NULL.
            Case CInt(enmSQL.DataView)
                sql.Append("SELECT")
                sql.Append("     TABLE_NAME OBJECT_NAME")
                sql.Append("    ,CASE TABLE_TYPE WHEN 'BASE TABLE' THEN 'TABLE' ELSE TABLE_TYPE END OBJECT_TYPE")
                sql.Append("    ,NULL STATUS")
                sql.Append("    ,CREATE_TIME CREATED")
                sql.Append("    ,UPDATE_TIME LAST_DDL_TIME")
                sql.Append("    ,IF(TABLE_TYPE='VIEW' OR TABLE_COMMENT IS NULL,TABLE_NAME,TABLE_COMMENT) COMMENT")
                sql.Append("FROM INFORMATION_SCHEMA.TABLES")
                sql.Append("WHERE     TABLE_SCHEMA=SCHEMA()")

            ' DataObject on MySQL is SHOW VARIABLES, a name/value list whose columns differ from
            ' the other RDBMS summaries; DbThread does not reshape it.
            Case CInt(enmSQL.DataObject)
                sql.Append("SHOW VARIABLES")

            ' Types 4 and 5 are reached on MySQL only when the caller asks for them directly;
            ' DbThread's step-up retry applies to Oracle alone.
            Case 4
                sql.Append("SHOW STATUS")

            Case 5
                sql.Append("SELECT NOW(),USER()")

            ' TIME is the connection's elapsed seconds. DbThread turns it into ELAPSED and removes
            ' TIME and the one-space PROGRAM column.
            Case 8
                sql.Append("SELECT")
                sql.Append("  STATE,USER,")
                sql.Append("  HOST,' ' PROGRAM,")
                sql.Append("  TIME,")
                sql.Append("  ' ' ELAPSED,")
                sql.Append("  INFO")
                sql.Append("FROM INFORMATION_SCHEMA.PROCESSLIST")
                sql.Append("ORDER BY TIME ASC")

            ' Column list: an empty comment falls back to the column name. COL_LENGTH is fixed at
            ' -1 so DbThread's COL_LENGTH > 0 test never matches and DATA_LEN1/2 come from
            ' precision, scale or length. PK_INDEX is the column's position in the PRIMARY index.
            Case CInt(ObjectInfo.SubObjectType.ObjectComment)
                sql.Append("SELECT")
                sql.Append("     C.TABLE_NAME")
                sql.Append("    ,C.COLUMN_NAME")
                sql.Append("    ,CASE C.COLUMN_COMMENT WHEN '' THEN C.COLUMN_NAME ELSE C.COLUMN_COMMENT END COMMENTS")
                sql.Append("    ,C.DATA_TYPE ")
                sql.Append("    ,C.CHARACTER_MAXIMUM_LENGTH DATA_LENGTH")
                sql.Append("    ,C.NUMERIC_PRECISION DATA_PRECISION")
                sql.Append("    ,-1  COL_LENGTH")
                sql.Append("    ,C.NUMERIC_SCALE DATA_SCALE")
                sql.Append("    ,0 DATA_LEN1")
                sql.Append("    ,0 DATA_LEN2")
                sql.Append("    ,IF(C.IS_NULLABLE='YES','Y','N') NULLABLE")
                sql.Append("    ,C.COLUMN_DEFAULT DATA_DEFAULT")
                sql.Append("    ,(")
                sql.Append("        SELECT S.SEQ_IN_INDEX FROM INFORMATION_SCHEMA.STATISTICS S")
                sql.Append("        WHERE S.INDEX_SCHEMA=DATABASE()")
                sql.Append("        AND   S.INDEX_NAME='PRIMARY'")
                sql.Append("        AND   S.TABLE_NAME=C.TABLE_NAME")
                sql.Append("        AND   C.COLUMN_NAME=S.COLUMN_NAME")
                sql.Append("    ) PK_INDEX")
                sql.Append("FROM INFORMATION_SCHEMA.COLUMNS C")
                sql.Append("WHERE C.TABLE_SCHEMA=SCHEMA()")
                sql.Append("AND   C.TABLE_NAME='{0}'", objname)
                sql.Append("ORDER BY C.ORDINAL_POSITION")

            ' Index columns: the PRIMARY index is flagged 'P' and sorted before all others,
            ' followed by index name and column position.
            Case 10
                sql.Append("SELECT")
                sql.Append(" TABLE_NAME TABLE_NAME,")
                sql.Append(" INDEX_NAME INDEX_NAME,")
                sql.Append(" IF(INDEX_NAME='PRIMARY','P','')")
                sql.Append("    CONSTRAINT_TYPE,")
                sql.Append(" COLUMN_NAME COLUMN_NAME,")
                sql.Append(" SEQ_IN_INDEX COLUMN_POSITION")
                sql.Append("FROM INFORMATION_SCHEMA.STATISTICS")
                sql.Append("WHERE INDEX_SCHEMA=DATABASE()")
                sql.Append("AND TABLE_NAME='{0}'", objname)
                sql.Append("ORDER BY IF(CONSTRAINT_TYPE='P',0,1),INDEX_NAME,COLUMN_POSITION")

            ' SCHEMA is the part of USER() before '@', e.g. app@localhost gives app. DB_NAME is
            ' the current database.
            Case 11
                sql.Append("SELECT")
                sql.Append(" CREATE_TIME CREATED,")
                sql.Append(" UPDATE_TIME LAST_DDL_TIME,")
                sql.Append(" DATABASE() DB_NAME,")
                sql.Append(" SUBSTRING_INDEX(USER(),'@',1) 'SCHEMA',")
                sql.Append(" IF(TABLE_TYPE='VIEW' OR TABLE_COMMENT IS NULL,TABLE_NAME,TABLE_COMMENT) COMMENTS,")
                sql.Append(" IF(TABLE_TYPE='BASE TABLE','TABLE',TABLE_TYPE) TYPE")
                sql.Append("FROM INFORMATION_SCHEMA.TABLES")
                sql.Append("WHERE TABLE_SCHEMA=DATABASE()")
                sql.Append("AND TABLE_NAME='{0}'", objname)

            Case 20
                '完成したSQLを引数から取得する
                sql.Append(objname)

        End Select

        Return sql.ToString
    End Function

    ''' <summary>
    ''' PostgreSQL builder; the type codes mean the same as for the other RDBMS builders.
    ''' </summary>
    Private Function CreateSQL_PostgreSQL(type As Integer,
                                          objname As String,
                                          isScript As Boolean) As String

        Dim sql As New SQLBuilder

        sql.Clear()
        Select Case type
            ' Normal: the derived table is aliased DUMMY; the free edition appends LIMIT n.
            Case CInt(enmSQL.Normal)
                '通常実行の場合はオブジェクト名に記載されているSQLを実行する
                If isScript Then
                    Using sr As New IO.StreamReader(cScriptFilePath() & objname)
                        sql.Append("SELECT * FROM (")
                        sql.Append(sr.ReadToEnd)
                        sql.Append(") DUMMY ")
                    End Using
                Else
                    sql.Append("SELECT * FROM {0}", objname)
                End If
                If isEditionFree() = True Then
                    '無償版の場合は条件を加える
                    sql.Append("LIMIT {0}", GetMaxLinesAtFreeEdition)
                End If

            Case CInt(enmSQL.Display)
                'SQL文はオブジェクト名に指定されるスクリプトファイルから作成する
                If isScript Then
                    Dim fi As New IO.FileInfo(cScriptFilePath() & objname)
                    Dim sr As IO.StreamReader
                    sql.Append("SELECT")
                    sql.Append(" '{0}' OBJECT_NAME", objname)
                    sql.Append(",'{0}' OBJECT_TYPE", "SCRIPT")
                    sql.Append(",'{0}' STATUS", "VALID")
                    sql.Append(", '{0}' CREATED", fi.CreationTime.ToString("yyyy-MM-dd HH:mm:ss"))
                    sql.Append(", '{0}' LAST_DDL_TIME", fi.LastWriteTime.ToString("yyyy-MM-dd HH:mm:ss"))
                    sr = New IO.StreamReader(cScriptFilePath() & objname)
                    Try
                        '改行入り　指定
                        sql.Append(",(SELECT COUNT(*) FROM (" & vbCrLf & "{0}" & vbCrLf & ") AS DUMMY ) AS COUNT", sr.ReadToEnd)
                    Finally
                        If sr IsNot Nothing Then sr.Dispose()
                    End Try
                Else
                    ' Display for a table: INFORMATION_SCHEMA.TABLES carries no status or dates
                    ' here, so those three columns are NULL. COUNT is double-quoted because it is
                    ' also a function name.
                    sql.Append("SELECT ")
                    sql.Append("TABLE_NAME OBJECT_NAME,")
                    sql.Append("TABLE_TYPE OBJECT_TYPE,")
                    sql.Append("NULL       STATUS,")
                    sql.Append("NULL       CREATED,")
                    sql.Append("NULL       LAST_DDL_TIME,")
                    sql.Append("       (SELECT COUNT(*) FROM {0}) ""COUNT""", objname)
                    sql.Append(" FROM INFORMATION_SCHEMA.TABLES")
                    sql.Append("WHERE TABLE_NAME='{0}'", objname)
                    sql.Append("AND TABLE_SCHEMA=CURRENT_SCHEMA()")
                End If

            ' DataView reads pg_class directly: relkind r is a table, v a view. objsubid = 0
            ' selects the table-level description, not a column's.
            Case CInt(enmSQL.DataView)
                sql.Append("SELECT")
                sql.Append("a.relname        as OBJECT_NAME,")
                sql.Append("case a.relkind when 'v' then 'VIEW' when 'r' then 'TABLE' else '(unknown)' End  OBJECT_TYPE,")
                sql.Append("NULL       STATUS,")
                sql.Append("NULL       CREATED,")
                sql.Append("NULL       LAST_DDL_TIME,")
                sql.Append("   des.description  as ""COMMENT"" ")
                sql.Append("from  pg_catalog.pg_class a inner join pg_catalog.pg_namespace   ns   on a.relnamespace = ns.oid")
                sql.Append("left  join pg_catalog.pg_description des  on a.oid          = des.objoid")
                sql.Append("and des.objsubid   = 0")
                sql.Append("where    a.relkind IN ('r', 'v')")
                sql.Append("and ns.nspname =CURRENT_SCHEMA()")
                sql.Append("order by    a.relname")

            ' DataObject: the current database stands in as INSTANCE. LOG_FILE joins the log
            ' directory and file name settings behind the literal text %PGDATA% with backslashes,
            ' and LOG_DEST takes the place of ALERT_LOG.
            Case CInt(enmSQL.DataObject)
                sql.Append("SELECT")
                sql.Append("     VERSION()                  AS RDBMS")
                sql.Append("    ,'OPEN'                     AS STATUS")
                sql.Append("    ,PG_POSTMASTER_START_TIME() AS STARTUP_TIME")
                sql.Append("    ,NOW()                      AS SYSTEM_TIME")
                sql.Append("    ,CURRENT_DATABASE()         AS INSTANCE")
                sql.Append("    ,INET_SERVER_ADDR()         AS HOST")
                sql.Append("    ,SESSION_USER               AS ""USER""")
                sql.Append("    ,CURRENT_SETTING('LOG_DESTINATION') AS LOG_DEST")
                sql.Append("    ,'%PGDATA%\'||CURRENT_SETTING('LOG_DIRECTORY')||'\'||CURRENT_SETTING('LOG_FILENAME') AS LOG_FILE")
            ' As for SQL Server, types 4 and 5 hit empty Cases and produce no statement.
            Case 4
            Case 5
            Case 8
                ' Sessions from PG_STAT_ACTIVITY: the unaliased NOW() column is read later as
                ' "NOW", which DataColumnCollection resolves case-insensitively. DbThread computes
                ' ELAPSED from it and BACKEND_START, then drops both.
                sql.Append("SELECT")
                sql.Append("  USENAME,")
                sql.Append("  CLIENT_ADDR,")
                sql.Append("  APPLICATION_NAME,")
                sql.Append("  BACKEND_START,")
                sql.Append("  NOW(),")
                sql.Append("  ' ' ELAPSED,")
                sql.Append("  CURRENT_QUERY")
                sql.Append("FROM PG_STAT_ACTIVITY")
                sql.Append("ORDER BY BACKEND_START ASC")

            ' Column list: ATTNUM > 0 skips system columns. COL_LENGTH is attlen, positive for
            ' fixed-width types (e.g. 4 for int4) and -1 for variable ones. The default loses its
            ' cast, e.g. 'a'::character varying becomes 'a'. PK_INDEX is the raw conkey array of
            ' the primary key, or NULL for non-key columns.
            Case CInt(ObjectInfo.SubObjectType.ObjectComment)
                sql.Append("SELECT")
                sql.Append("  SUT.RELNAME                  AS TABLE_NAME,")
                sql.Append("  ATT.ATTNAME                  AS COLUMN_NAME,")
                sql.Append("  CASE WHEN COM.DESCRIPTION IS NULL")
                sql.Append("       THEN ATT.ATTNAME")
                sql.Append("       ELSE COM.DESCRIPTION")
                sql.Append("  END                          AS COMMENTS,")
                sql.Append("  TYP.TYPNAME                  AS DATA_TYPE,")
                sql.Append("  ATT.ATTLEN                   AS COL_LENGTH,")
                sql.Append("  COL.CHARACTER_MAXIMUM_LENGTH AS DATA_LENGTH,")
                sql.Append("  COL.NUMERIC_PRECISION        AS DATA_PRECISION,")
                sql.Append("  COL.NUMERIC_SCALE            AS DATA_SCALE,")
                sql.Append("  COL.IS_NULLABLE              AS NULLABLE,")
                sql.Append("  0                            AS DATA_LEN1,")
                sql.Append("  0                            AS DATA_LEN2,")
                sql.Append("  CASE WHEN STRPOS(COL.COLUMN_DEFAULT,'::')=0 ")
                sql.Append("       THEN COL.COLUMN_DEFAULT ")
                sql.Append("       ELSE LEFT(COL.COLUMN_DEFAULT,STRPOS(COL.COLUMN_DEFAULT,'::')-1)")
                sql.Append("  END                          AS DATA_DEFAULT,")
                sql.Append("  CNS.CONKEY                   AS PK_INDEX")
                sql.Append("")
                sql.Append("FROM       PG_ATTRIBUTE ATT")
                sql.Append("LEFT JOIN  PG_STAT_USER_TABLES        SUT ON ATT.ATTRELID = SUT.RELID")
                sql.Append("LEFT JOIN  PG_TYPE                    TYP ON ATT.ATTTYPID = TYP.OID")
                sql.Append("LEFT JOIN  PG_DESCRIPTION             COM ON ATT.ATTRELID = COM.OBJOID AND ATT.ATTNUM = COM.OBJSUBID")
                sql.Append("LEFT JOIN  INFORMATION_SCHEMA.COLUMNS COL ON COL.TABLE_SCHEMA=CURRENT_SCHEMA() AND COL.TABLE_NAME=SUT.RELNAME AND COL.COLUMN_NAME=ATT.ATTNAME")
                sql.Append("left JOIN pg_constraint cns")
                sql.Append("  ON att.attnum = ANY (cns.conkey)")
                sql.Append("  AND cns.contype = 'p'")
                sql.Append("  AND cns.conrelid = sut.relid")
                sql.Append("WHERE ATT.ATTNUM > 0")
                sql.Append("AND SUT.RELNAME = '{0}'", objname)
                sql.Append("AND SUT.SCHEMANAME=CURRENT_SCHEMA()")
                sql.Append("ORDER BY SUT.RELNAME,ATT.ATTNUM")

            ' Empty five-column shape; DbThread fills the rows from PG_INDEXES.
            Case 10
                sql.Clear()
                sql.Append("SELECT")
                sql.Append(" ' ' TABLE_NAME,")
                sql.Append(" ' ' INDEX_NAME,")
                sql.Append(" ' ' CONSTRAINT_TYPE,")
                sql.Append(" ' ' COLUMN_NAME,")
                sql.Append(" 0   COLUMN_POSITION")
                sql.Append("WHERE 0=1")

            ' Type 11 has no creation or change dates here, so both are NULL; the rest comes from
            ' pg_class and the table-level description.
            Case 11
                sql.Clear()
                sql.Append("SELECT")
                sql.Append(" NULL CREATED,")
                sql.Append(" NULL LAST_DDL_TIME,")
                sql.Append(" CURRENT_DATABASE() DB_NAME,")
                sql.Append(" CURRENT_SCHEMA() ""SCHEMA"",")
                sql.Append("   des.description  as ""COMMENTS"",")
                sql.Append("case a.relkind when 'v' then 'VIEW' when 'r' then 'TABLE' else '(unknown)' End ""TYPE"" ")
                sql.Append("from  pg_catalog.pg_class a inner join pg_catalog.pg_namespace   ns   on a.relnamespace = ns.oid")
                sql.Append("left  join pg_catalog.pg_description des  on a.oid          = des.objoid")
                sql.Append("and des.objsubid   = 0")
                sql.Append("where    a.relkind IN ('r', 'v')")
                sql.Append("and ns.nspname =CURRENT_SCHEMA()")
                sql.Append("and a.relname='{0}'", objname)

            Case 20
                '完成したSQLを引数から取得する
                sql.Append(objname)

        End Select

        Return sql.ToString
    End Function

    ''' <summary>
    ''' DB2接続時のSQL作成
    ''' </summary>
    ''' <param name="type">SQLタイプ</param>
    ''' <param name="objname">オブジェクト名</param>
    ''' <returns>SQL文</returns>
    ''' <remarks>
    ''' SQLタイプは以下の通り<br/>
    ''' 0:通常実行<br/>
    ''' 1:検索結果表示<br/>
    ''' 2:データ定義情報検索<br/>
    ''' 3:データ定義文<br/>
    ''' </remarks>
    Private Function CreateSQL_DB2(type As Integer,
                                   objname As String,
                                   isScript As Boolean) As String

        ' DB2 builder. It reads m_schema and m_database set by Connect, and for Normal it also
        ' queries the catalog, so it needs an open connection.
        Dim sql As New SQLBuilder

        sql.Clear()
        Select Case type
            ' Normal: a script's query is wrapped and aliased DUMMY. For a table, the SELECT list
            ' is built from SYSCAT.COLUMNS in column order.
            Case CInt(enmSQL.Normal)
                '通常実行の場合はオブジェクト名に記載されているSQLを実行する
                If isScript Then
                    Using sr As New IO.StreamReader(cScriptFilePath() & objname)
                        sql.Append("SELECT * FROM (")
                        sql.Append(sr.ReadToEnd)
                        sql.Append(") DUMMY ")
                    End Using
                Else
                    Dim vcolumn As String = ""
                    Dim cm As String = ""
                    Dim sqlDt As New SQLBuilder
                    Dim dt As DataTable
                    Dim tcolumn As String
                    Dim itype As String
                    Dim i As Integer
                    sqlDt.Clear()
                    sqlDt.Append("SELECT COLNAME,TYPENAME FROM SYSCAT.COLUMNS")
                    ' Catalog names are stored in uppercase for unquoted identifiers, so both
                    ' schema and table name are uppercased before the lookup.
                    sqlDt.Append("WHERE TABSCHEMA='{0}' AND TABNAME='{1}'", Me.m_schema.ToUpper, objname.ToUpper)
                    sqlDt.Append("ORDER BY COLNO")
                    dt = Me.ExecuteSql(SQL:=sqlDt.ToString)
                    ' Builds the SELECT list: each column is emitted as its double-quoted name.
                    ' CLOB, BLOB, DBCLOB and XML columns instead get a text label aliased with the
                    ' column name. E.g. ID INTEGER and DOC CLOB give: "ID",'<CLOB>' "DOC".
                    For i = 0 To dt.Rows.Count - 1
                        tcolumn = dt.Rows(i).Item(0).ToString
                        itype = dt.Rows(i).Item(1).ToString
                        vcolumn &= cm
                        If itype = "CLOB" Then
                            vcolumn &= "'<CLOB>'"
                        ElseIf itype = "BLOB" Then
                            vcolumn &= "'<BLOB>'"
                        ElseIf itype = "DBCLOB" Then
                            vcolumn &= "'<DBCLOB>'"
                        ElseIf itype = "XML" Then
                            vcolumn &= "'<XML>'"
                        End If
                        vcolumn &= " """ & tcolumn & """"
                        cm = ","
                    Next

                    sql.Append("SELECT {0} FROM {1}", vcolumn, objname)
                End If
                ' The free edition appends FETCH FIRST n ROWS ONLY after either form.
                If isEditionFree() = True Then
                    '無償版の場合は条件を加える
                    sql.Append("FETCH FIRST {0} ROWS ONLY", GetMaxLinesAtFreeEdition)
                End If

            ' Script Display uses SYSIBM.SYSDUMMY1 as the one-row source, the counterpart of
            ' Oracle's DUAL.
            Case CInt(enmSQL.Display)
                'SQL文はオブジェクト名に指定されるスクリプトファイルから作成する
                If isScript Then
                    Dim fi As New IO.FileInfo(cScriptFilePath() & objname)
                    Dim sr As IO.StreamReader
                    sql.Append("SELECT")
                    sql.Append(" '{0}' OBJECT_NAME", objname)
                    sql.Append(",'{0}' OBJECT_TYPE", "SCRIPT")
                    sql.Append(",'{0}' STATUS", "VALID")
                    sql.Append(", '{0}' CREATED", fi.CreationTime.ToString("yyyy-MM-dd HH:mm:ss"))
                    sql.Append(", '{0}' LAST_DDL_TIME", fi.LastWriteTime.ToString("yyyy-MM-dd HH:mm:ss"))
                    sr = New IO.StreamReader(cScriptFilePath() & objname)
                    Try
                        '改行入り　指定
                        sql.Append(",(SELECT COUNT(*) FROM (" & vbCrLf & "{0}" & vbCrLf & ")) AS COUNT", sr.ReadToEnd)
                    Finally
                        If sr IsNot Nothing Then sr.Dispose()
                    End Try
                    sql.Append("FROM SYSIBM.SYSDUMMY1")
                Else
                    ' Table Display maps the SYSCAT.TABLES type codes: T to TABLE, V and S to
                    ' VIEW, A (alias) to SYNONYM; any other code is shown as is.
                    sql.Append("SELECT")
                    sql.Append(" TABNAME     OBJECT_NAME")
                    sql.Append(",CASE TYPE")
                    sql.Append("  WHEN 'T' THEN 'TABLE'")
                    sql.Append("  WHEN 'V' THEN 'VIEW'")
                    sql.Append("  WHEN 'S' THEN 'VIEW'")
                    sql.Append("  WHEN 'A' THEN 'SYNONYM'")
                    sql.Append("  ELSE TYPE END")
                    sql.Append("             OBJECT_TYPE")
                    sql.Append(",STATUS      STATUS")
                    sql.Append(",CREATE_TIME CREATED")
                    sql.Append(",ALTER_TIME  LAST_DDL_TIME")
                    sql.Append(",(SELECT COUNT(*) FROM {0}) COUNT", objname)
                    sql.Append("FROM SYSCAT.TABLES")
                    sql.Append("WHERE TABSCHEMA='{0}'", m_schema)
                    sql.Append("AND   TABNAME='{0}'", objname)
                End If

            ' DataView lists every object in m_schema with REMARKS as COMMENT, ordered by name.
            Case CInt(enmSQL.DataView)
                sql.Append("SELECT")
                sql.Append(" TABNAME     OBJECT_NAME")
                sql.Append(",CASE TYPE")
                sql.Append("  WHEN 'T' THEN 'TABLE'")
                sql.Append("  WHEN 'V' THEN 'VIEW'")
                sql.Append("  WHEN 'S' THEN 'VIEW'")
                sql.Append("  WHEN 'A' THEN 'SYNONYM'")
                sql.Append("  ELSE TYPE")
                sql.Append(" END         OBJECT_TYPE")
                sql.Append(",STATUS      STATUS")
                sql.Append(",CREATE_TIME CREATED")
                sql.Append(",ALTER_TIME  LAST_DDL_TIME")
                sql.Append(",REMARKS     COMMENT")
                sql.Append("FROM SYSCAT.TABLES")
                sql.Append("WHERE TABSCHEMA='{0}'", m_schema)
                sql.Append("ORDER BY OBJECT_NAME")

            Case CInt(enmSQL.DataObject)
                sql.Append("SELECT")
                sql.Append(" E.SERVICE_LEVEL||' ('||E.INST_PTR_SIZE||' ビット)'||CHR(13)||CHR(10)||")
                sql.Append(" E.BLD_LEVEL||' '||E.PTF||' FIXPACK '||E.FIXPACK_NUM   RDBMS")
                sql.Append(",S.DB2_STATUS STATUS")
                sql.Append(",S.DB2START_TIME STARTUP_TIME")
                sql.Append(",CURRENT TIMESTAMP SYSTEM_TIME")
                sql.Append(",E.INST_NAME INSTANCE")
                sql.Append(",R.VALUE  HOST")
                sql.Append(",CURRENT USER USER")
                ' INSTANCE_HOME\DB2\DIR_DB2DIAG\DIAGPATHに実際のログがある
                ' レジストリ HKEY_LOCAL_MACHINE\SOFTWARE\IBM\DB2[INSTANCE_NAME]\DB2INSTPROF
                ' INSTANCE_HOME ==>　%DB2INSTPROF%
                ' DIAGPATH
                sql.Append(",CASE WHEN D.VALUE IS NULL OR D.VALUE = '' THEN V.REG_VAR_VALUE || '\' ||E.INST_NAME || '\db2diag.log'")
                sql.Append("      ELSE D.VALUE || '\db2diag.log'")
                sql.Append("END ALERT_LOG")
                sql.Append("FROM       SYSIBMADM.ENV_INST_INFO     E")
                sql.Append("INNER JOIN SYSIBMADM.SNAPDBM           S ON 0=0")
                sql.Append("INNER JOIN SYSIBMADM.ENV_SYS_RESOURCES R ON R.NAME='HOST_NAME'")
                sql.Append("INNER JOIN SYSIBMADM.DBMCFG            D ON D.NAME='diagpath'")
                sql.Append("INNER JOIN SYSIBMADM.REG_VARIABLES     V ON V.REG_VAR_NAME='DB2INSTPROF'")
                ' The joins use constant conditions, so FETCH FIRST 1 ROWS ONLY reduces the result
                ' to a single summary row.
                sql.Append("FETCH FIRST 1 ROWS ONLY")

            ' Types 4 and 5 match empty Cases on DB2 too; only 8 builds the session query.
            Case 4
            Case 5
            ' Sessions: two snapshot table functions joined on AGENT_ID, with columns aliased to
            ' the Oracle names so DbThread's shared session post-processing applies.
            Case 8
                sql.Append("SELECT")
                sql.Append(" B.APPL_STATUS        STATUS")
                sql.Append(",B.PRIMARY_AUTH_ID    OSUSER")
                sql.Append(",B.CLIENT_NNAME       TERMINAL")
                sql.Append(",B.APPL_NAME          PROGRAM")
                sql.Append(",CURRENT TIMESTAMP    SYSDATE")
                sql.Append(",' '                  ELAPSED")
                sql.Append(",' '                  COMMAND")
                sql.Append(",A.CONN_COMPLETE_TIME LOGON_TIME")
                sql.Append("FROM       TABLE(SNAP_GET_APPL_V95(     CAST(NULL AS VARCHAR(128)),-1)) A")
                sql.Append("INNER JOIN TABLE(SNAP_GET_APPL_INFO_V95(CAST(NULL AS VARCHAR(128)),-1)) B ON A.AGENT_ID=B.AGENT_ID")
                sql.Append("ORDER BY CONN_COMPLETE_TIME DESC")

            ' Column list: DATA_LEN1 is LENGTH, and DATA_LEN2 is SCALE for DECIMAL and TIMESTAMP
            ' only. DbThread has no DB2 column step, so these values reach the host unchanged,
            ' e.g. DECIMAL(9,2) shows 9 and 2.
            Case CInt(ObjectInfo.SubObjectType.ObjectComment)
                sql.Append("SELECT ")
                sql.Append(" TABNAME TABLE_NAME")
                sql.Append(",COLNAME COLUMN_NAME")
                sql.Append(",CASE WHEN REMARKS IS NULL THEN COLNAME ELSE REMARKS END COMMENTS")
                sql.Append(",TYPENAME DATA_TYPE")
                sql.Append(",0 DATA_LENGTH")
                sql.Append(",0 DATA_PRECISION")
                sql.Append(",0 DATA_SCALE")
                sql.Append(",LENGTH DATA_LEN1")
                sql.Append(",CASE WHEN TYPENAME IN ('DECIMAL','TIMESTAMP') THEN SCALE ELSE NULL END DATA_LEN2")
                sql.Append(",NULLS NULLABLE")
                sql.Append(",DEFAULT DAtA_DEFAULT")
                sql.Append(",KEYSEQ PK_INDEX")
                sql.Append("FROM SYSCAT.COLUMNS")
                sql.Append("WHERE TABSCHEMA='{0}'", m_schema)
                sql.Append("AND TABNAME='{0}'", objname)
                sql.Append("ORDER BY COLNO")

            ' Index columns: UNIQUERULE P marks the primary key index. CONSTRAINT_TYPE DESC puts
            ' 'P' before ' ' within each table.
            Case 10
                sql.Append("SELECT ")
                sql.Append(" I.TABNAME TABLE_NAME")
                sql.Append(",I.INDNAME INDEX_NAME")
                sql.Append(",CASE I.UNIQUERULE ")
                sql.Append("  WHEN 'P' THEN 'P' ")
                sql.Append("  ELSE ' ' ")
                sql.Append("END        CONSTRAINT_TYPE")
                sql.Append(",C.COLNAME COLUMN_NAME")
                sql.Append(",C.COLSEQ  COLUMN_POSITION")
                sql.Append("FROM       SYSCAT.INDEXES     I")
                sql.Append("INNER JOIN SYSCAT.INDEXCOLUSE C ")
                sql.Append("  ON  I.INDSCHEMA=C.INDSCHEMA ")
                sql.Append("  AND I.INDNAME  =C.INDNAME")
                sql.Append("WHERE I.INDSCHEMA='{0}'", m_schema)
                sql.Append("AND   I.TABNAME='{0}'", objname)
                sql.Append("ORDER BY ")
                sql.Append("  I.TABNAME,")
                sql.Append("  CONSTRAINT_TYPE DESC,")
                sql.Append("  I.INDNAME,")
                sql.Append("  C.COLSEQ")

            ' DB_NAME and SCHEMA are the configured m_database and m_schema quoted as literals,
            ' not values read from the server. The comment falls back to the table name.
            Case 11
                sql.Append("SELECT")
                sql.Append(" CREATE_TIME CREATED")
                sql.Append(",ALTER_TIME  LAST_DDL_TIME")
                sql.Append(",'{0}'       DB_NAME", m_database)
                sql.Append(",'{0}'       SCHEMA", m_schema)
                sql.Append(",CASE ")
                sql.Append("  WHEN REMARKS IS NULL THEN TABNAME")
                sql.Append("  ELSE REMARKS")
                sql.Append("END          COMMENTS")
                sql.Append(",CASE TYPE ")
                sql.Append("  WHEN 'T' THEN 'TABLE' ")
                sql.Append("  WHEN 'A' THEN 'SYNONYM' ")
                sql.Append("  WHEN 'V' THEN 'VIEW' ")
                sql.Append("  WHEN 'S' THEN 'VIEW' ")
                sql.Append("  ELSE TYPE ")
                sql.Append("END          TYPE")
                sql.Append("FROM SYSCAT.TABLES")
                sql.Append("WHERE TABSCHEMA='{0}'", m_schema)
                sql.Append("AND   TABNAME='{0}'", objname)

            Case 20
                '完成したSQLを引数から取得する
                sql.Append(objname)

        End Select


        Return sql.ToString
    End Function

    ''' <summary>
    ''' Skeleton with the same Case layout as the RDBMS builders, in which only type 20 produces
    ''' text (objname passed through).
    ''' </summary>
    Private Function CreateSQL_HOGEHOGE(type As Integer,
                                        objname As String,
                                        isScript As Boolean) As String

        Dim sql As New SQLBuilder

        sql.Clear()
        Select Case type
            Case CInt(enmSQL.Normal)
            Case CInt(enmSQL.Display)
            Case CInt(enmSQL.DataView)
            Case CInt(enmSQL.DataObject)
            Case 4
            Case 5
            Case 8
            Case CInt(ObjectInfo.SubObjectType.ObjectComment)
            Case 10
            Case 11
            Case 20
                '完成したSQLを引数から取得する
                sql.Append(objname)

        End Select

        Return sql.ToString
    End Function


    ''' <summary>
    ''' SQLを実行してデータテーブルを返す
    ''' </summary>
    ''' <returns>実行結果のデータテーブル</returns>
    ''' <remarks></remarks>
    Private Function ExecuteSql(Optional SQL As String = "", Optional timeout As Integer = -1) As Data.DataTable
        ' Runs SQL, or _sql when SQL is empty, on _con and returns a new DataTable. A timeout of
        ' -1 keeps the driver's default. Failures are logged and rethrown wrapped as "ExecuteSql
        ' Error" with the cause as InnerException. DataAdapter.Fill opens a closed connection and
        ' closes it again, which the post-Disconnect queries in DbThread rely on.
        Dim dt As New Data.DataTable
        Dim da As Odbc.OdbcDataAdapter = Nothing
        Dim cmd As Odbc.OdbcCommand = Nothing

        Try
            If SQL = "" Then SQL = _sql
            cmd = New Odbc.OdbcCommand(SQL, _con)
            If timeout > -1 Then
                cmd.CommandTimeout = timeout
            End If
            da = New Odbc.OdbcDataAdapter(cmd)
            da.Fill(dt)
        Catch ex As Exception
            WriteTraceLogE(ex)
            Throw New Exception("ExecuteSql Error", ex)
        Finally
            If da IsNot Nothing Then da.Dispose()
            If cmd IsNot Nothing Then cmd.Dispose()
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Worker body, also called directly in synchronous mode. It connects, builds and runs the
    ''' request, and disconnects. On success e.Result is Nothing; on failure it holds the exception.
    ''' Only after a success does it reshape _host.DataTable for session, column and key requests.
    ''' Exceptions from that reshaping escape this method.
    ''' </summary>
    Private Sub DbThread(sender As Object, e As System.ComponentModel.DoWorkEventArgs)


        Dim dt As DataTable
        Dim type As Integer
        Dim meta As Object()
        Dim row As Integer
        Dim seconds As Integer
        Dim len1 As Object
        Dim len2 As Object
        Dim keyseq As String
        Dim keyRow As Integer
        Dim cmt As String
        Dim col_position As Object
        Dim rowV As DataRow
        Dim dtResult As DataTable

        ' A local copy of the type, because the Oracle retry may raise it; the post-processing
        ' below still tests m_SqlType, the type actually requested.
        type = CInt(m_SqlType)
        m_ReturnCode = -1

        Try
            Call Me.Connect()
            ' Loops until one statement succeeds. On Oracle a failed type 3 or 4 is retried one
            ' step higher, so 3 can become 4 and then 5. A failure of type 5, or any failure on
            ' another RDBMS, is logged and rethrown to the outer handler.
            While (1 = 1)
                Try
                    ' The statement is rebuilt on every pass so the raised type takes effect.
                    CreateSQL(user:=m_DBuser, objtype:=m_ObjType, objname:=m_ObjName, type:=type)
                    ' The fresh table replaces the host's table; the post-processing below edits
                    ' or replaces this same table.
                    _host.DataTable = ExecuteSql()
                    Exit While
                Catch ex As Exception
                    If isRdbmsOracle() Then
                        If type = CInt(enmSQL.DataObject) Or type = 4 Then
                            type += 1
                        Else
                            WriteTraceLogE(ex)
                            Throw
                        End If
                    Else
                        WriteTraceLogE(ex)
                        Throw
                    End If
                End Try
            End While

            '切断は早めに行う
            Call Me.Disconnect()

            ' Nothing in e.Result means success, and it is the only condition under which the
            ' reshaping below runs.
            e.Result = Nothing
        Catch ex As Exception
            ' The exception is stored rather than thrown, so the worker completes normally and
            ' dbComplete receives it through Result.
            e.Result = ex
            ' Close is attempted again on failure; anything it throws is ignored so the stored
            ' exception is the one reported.
            Try
                Call Me.Disconnect()
            Catch
            End Try
        End Try

        ' Everything below runs after Disconnect; each ExecuteSql here depends on the adapter
        ' reopening _con for one statement. An exception here leaves DbThread: through e.Error in
        ' asynchronous mode, and out of Run with m_ReturnCode still -1 in synchronous mode.
        If e.Result Is Nothing Then

            ' Session post-processing: compute the ELAPSED text per row, set display captions, and
            ' drop the helper columns, with each RDBMS using its own column names.
            If m_SqlType = 8 Then
                If isRdbmsOracle() OrElse isRdbmsSqlServer() OrElse isRdbmsDB2() Then

                    ' Oracle, SQL Server and DB2 share the aliased session columns. SYSDATE minus
                    ' LOGON_TIME is late-bound DateTime subtraction giving a TimeSpan, e.g.
                    ' 10:30:00 − 09:00:00 = 1:30:00, which TimeSpanFormat turns into text.
                    With _host.DataTable

                        'セッション情報の取得
                        For row = 0 To .Rows.Count - 1
                            '経過時間の取得(データベース側で取得すると秒単位なので、プログラム側で整形する)
                            .Rows(row).SetField(Of String)("ELAPSED", TimeSpanFormat(.Rows(row).Item("SYSDATE") - .Rows(row).Item("LOGON_TIME")))
                        Next


                        '項目名の変更(文面の変更により))
                        .Columns("STATUS").Caption = "状態"
                        ' Only Caption changes; the column names stay, so later code and the host
                        ' can still address them by name.
                        .Columns("OSUSER").Caption = "ＯＳユーザー"
                        .Columns("TERMINAL").Caption = "マシン名"
                        .Columns("PROGRAM").Caption = "実行プログラム"
                        .Columns("ELAPSED").Caption = "接続時間"
                        .Columns("COMMAND").Caption = "実行コマンド"

                        '不要な項目の削除
                        .Columns.Remove("SYSDATE")
                        ' The two time columns are removed only after every row's ELAPSED has been
                        ' computed from them.
                        .Columns.Remove("LOGON_TIME")
                    End With

                End If

                ' MySQL reports elapsed seconds in TIME, converted through a TimeSpan, e.g. 3725
                ' seconds becomes 1:02:05 before TimeSpanFormat.
                If isRdbmsMySql() Then
                    With _host.DataTable
                        '項目名の変更(文面の変更により))
                        .Columns("STATE").Caption = "状態"
                        .Columns("USER").Caption = "ユーザー"
                        .Columns("HOST").Caption = "ホスト"
                        .Columns("PROGRAM").Caption = "実行プログラム"
                        .Columns("ELAPSED").Caption = "接続時間"
                        .Columns("INFO").Caption = "実行コマンド"

                        'セッション情報の取得
                        For row = 0 To .Rows.Count - 1
                            seconds = CInt(.Rows(row).Item("TIME").ToString)
                            Dim ts As New TimeSpan(0, 0, seconds)
                            .Rows(row).SetField(Of String)("ELAPSED", TimeSpanFormat(ts))
                        Next
                        '不要な項目の削除
                        .Columns.Remove("TIME")
                        ' TIME has served its purpose and PROGRAM holds only the placeholder
                        ' space, so both are dropped after the loop.
                        .Columns.Remove("PROGRAM")

                    End With
                End If

                ' PostgreSQL computes ELAPSED from the unaliased NOW column and BACKEND_START,
                ' then removes both.
                If isRdbmsPostgreSql() Then
                    With _host.DataTable
                        '項目名の変更(文面の変更により))
                        .Columns("USENAME").Caption = "ユーザー"
                        .Columns("CLIENT_ADDR").Caption = "ホスト"
                        .Columns("APPLICATION_NAME").Caption = "実行プログラム"
                        .Columns("ELAPSED").Caption = "接続時間"
                        .Columns("CURRENT_QUERY").Caption = "実行コマンド"

                        'セッション情報の取得
                        For row = 0 To .Rows.Count - 1
                            '経過時間の取得(データベース側で取得すると秒単位なので、プログラム側で整形する)
                            .Rows(row).SetField(Of String)("ELAPSED", TimeSpanFormat(.Rows(row).Item("NOW") - .Rows(row).Item("BACKEND_START")))
                        Next
                        '不要な項目の削除
                        .Columns.Remove("NOW")
                        .Columns.Remove("BACKEND_START")
                    End With

                End If

            End If

            '***** カラム情報 *****
            If m_SqlType = CInt(ObjectInfo.SubObjectType.ObjectComment) Then

                '***** Oracleの場合 *****
                If isRdbmsOracle() Then

                    ' Oracle: fill DATA_LEN1/2 from whichever of length, precision and scale are
                    ' set. E.g. VARCHAR2(30) (no precision or scale) gives 30 and NULL,
                    ' NUMBER(10,2) gives 10 and 2, and a column with only a scale gives that scale
                    ' and NULL.
                    With _host.DataTable
                        For row = 0 To .Rows.Count - 1
                            With .Rows(row)
                                If IsDBNull(.Item("DATA_PRECISION")) Then
                                    If IsDBNull(.Item("DATA_SCALE")) Then
                                        .Item("DATA_LEN1") = .Item("DATA_LENGTH")
                                        .Item("DATA_LEN2") = DBNull.Value
                                    Else
                                        .Item("DATA_LEN1") = .Item("DATA_SCALE")
                                        .Item("DATA_LEN2") = DBNull.Value
                                    End If
                                Else
                                    If IsDBNull(.Item("DATA_SCALE")) Then
                                        .Item("DATA_LEN1") = .Item("DATA_PRECISION")
                                        .Item("DATA_LEN2") = DBNull.Value
                                    Else
                                        .Item("DATA_LEN1") = .Item("DATA_PRECISION")
                                        .Item("DATA_LEN2") = .Item("DATA_SCALE")
                                    End If
                                End If
                            End With
                        Next
                    End With

                End If

                '***** SQLServerの場合 *****
                If isRdbmsSqlServer() Then

                    Dim dtKey As DataTable

                    ' SQL Server: the empty-shaped result is filled from sp_columns and sp_pkeys,
                    ' with single quotes in the table name doubled for the literal, e.g. O'Hara
                    ' becomes O''Hara.
                    dt = ExecuteSql(SQL:="sp_columns @table_name='" & Replace(m_ObjName, "'", "''") & "'")
                    dtKey = ExecuteSql(SQL:="sp_pkeys   @table_name='" & Replace(m_ObjName, "'", "''") & "'")
                    dt.DefaultView.Sort = "ORDINAL_POSITION ASC"
                    For row = 0 To dt.Rows.Count - 1
                        ' The comment defaults to the column name and is replaced only by a
                        ' non-NULL value from the extended property query below.
                        cmt = dt.Rows(row).Item("COLUMN_NAME").ToString
                        Dim sqlCmt As New SQLBuilder
                        ' The version is queried again for every column, and a second time when it
                        ' is not 8; for any other version sqlCmt stays empty.
                        If ssVersion() = 8 Then
                            'カラムコメントの取得
                            sqlCmt.Append("select o.name TABLE_NAME,c.name COLUMN_NAME, p.value COMMENTS")
                            sqlCmt.Append("from sysobjects o")
                            sqlCmt.Append("inner join syscolumns c on o.id = c.id")
                            sqlCmt.Append("inner join sysproperties p on o.id=p.id and c.colid=p.smallid")
                            sqlCmt.Append("where o.name='{0}' and c.name='{1}'", Replace(m_ObjName, "'", "''"), Replace(cmt, "'", "''"))

                        ElseIf ssVersion() >= 9 Then
                            'カラムコメントの取得
                            sqlCmt.Append("select o.name TABLE_NAME,c.name COLUMN_NAME, p.value COMMENTS")
                            sqlCmt.Append("from sys.objects o")
                            sqlCmt.Append("inner join sys.columns c on o.object_id = c.object_id")
                            sqlCmt.Append("inner join sys.extended_properties p on o.object_id=p.major_id and p.minor_id=c.column_id")
                            sqlCmt.Append("where o.name='{0}' and c.name='{1}'", Replace(m_ObjName, "'", "''"), Replace(cmt, "'", "''"))

                        End If
                        dtResult = ExecuteSql(sqlCmt.ToString)
                        If dtResult IsNot Nothing Then
                            If dtResult.Rows.Count > 0 Then
                                '存在すればカラムコメントの設定
                                If Not IsDBNull(dtResult.Rows(0).Item(2)) Then cmt = dtResult.Rows(0).Item(2).ToString
                            End If
                        End If

                        ' Starts as DBNull and takes KEY_SEQ from the sp_pkeys row for this
                        ' column; the loop checks every key row, so the last match wins.
                        col_position = DBNull.Value
                        For keyRow = 0 To dtKey.Rows.Count - 1
                            If dtKey.Rows(keyRow).Item("COLUMN_NAME").ToString = dt.Rows(row).Item("COLUMN_NAME").ToString Then
                                col_position = dtKey.Rows(keyRow).Item("KEY_SEQ")
                            End If
                        Next
                        rowV = dt.Rows(row)
                        ' The same length, precision and scale selection as in the Oracle loop,
                        ' using sp_columns' LENGTH, PRECISION and SCALE.
                        If IsDBNull(rowV.Item("PRECISION")) Then
                            If IsDBNull(rowV.Item("SCALE")) Then
                                len1 = rowV.Item("LENGTH")
                                len2 = DBNull.Value
                            Else
                                len1 = rowV.Item("SCALE")
                                len2 = DBNull.Value
                            End If
                        Else
                            If IsDBNull(rowV.Item("SCALE")) Then
                                len1 = rowV.Item("PRECISION")
                                len2 = DBNull.Value
                            Else
                                len1 = rowV.Item("PRECISION")
                                len2 = rowV.Item("SCALE")
                            End If
                        End If
                        ' Twelve values in the column order of the SQL Server ObjectComment shape;
                        ' Rows.Add maps an array by position, so this order must follow that
                        ' SELECT.
                        meta = {dt.Rows(row).Item("TABLE_NAME"),
                                dt.Rows(row).Item("COLUMN_NAME"),
                                cmt,
                                dt.Rows(row).Item("TYPE_NAME"),
                                dt.Rows(row).Item("LENGTH"),
                                dt.Rows(row).Item("PRECISION"),
                                dt.Rows(row).Item("SCALE"),
                                len1,
                                len2,
                                dt.Rows(row).Item("IS_NULLABLE").ToString.Substring(0, 1),
                                dt.Rows(row).Item("COLUMN_DEF"),
                                col_position}
                        _host.DataTable.Rows.Add(meta)
                    Next

                End If

                '***** MySQL　または　PostgreSQL の場合 *****
                If (isRdbmsMySql() Or isRdbmsPostgreSql()) Then
                    ' "0 DATA_LEN1" reads as Int32, which LONGTEXT's length (4294967295) overflows.
                    Dim wide As DataTable = _host.DataTable.Clone()
                    ' Clone copies only the schema, so the two length columns can have their type
                    ' changed before any rows exist; Load then copies the rows across through a
                    ' reader.
                    wide.Columns("DATA_LEN1").DataType = GetType(Long)
                    wide.Columns("DATA_LEN2").DataType = GetType(Long)
                    wide.Load(_host.DataTable.CreateDataReader())
                    _host.DataTable = wide

                    With _host.DataTable
                        For row = 0 To .Rows.Count - 1
                            rowV = .Rows(row)
                            With rowV
                                ' A positive COL_LENGTH (PostgreSQL fixed-width types) becomes
                                ' DATA_LEN1, e.g. int4 gives 4. MySQL's -1 and PostgreSQL's
                                ' variable types fall through to length, precision and scale, e.g.
                                ' varchar(20) gives 20 and numeric(10,2) gives 10 and 2.
                                If .Item("COL_LENGTH") > 0 Then
                                    .Item("DATA_LEN1") = .Item("COL_LENGTH")
                                    .Item("DATA_LEN2") = DBNull.Value
                                Else
                                    If IsDBNull(.Item("DATA_PRECISION")) Then
                                        If IsDBNull(.Item("DATA_SCALE")) Then
                                            .Item("DATA_LEN1") = .Item("DATA_LENGTH")
                                            .Item("DATA_LEN2") = DBNull.Value
                                        Else
                                            .Item("DATA_LEN1") = .Item("DATA_SCALE")
                                            .Item("DATA_LEN2") = DBNull.Value
                                        End If
                                    Else
                                        If IsDBNull(.Item("DATA_SCALE")) Then
                                            .Item("DATA_LEN1") = .Item("DATA_PRECISION")
                                            .Item("DATA_LEN2") = DBNull.Value
                                        Else
                                            .Item("DATA_LEN1") = .Item("DATA_PRECISION")
                                            .Item("DATA_LEN2") = .Item("DATA_SCALE")
                                        End If
                                    End If
                                End If
                                ' PostgreSQL PK_INDEX arrives as the key's conkey array text, such
                                ' as {1,3}. The braces are stripped, and the 1-based position of
                                ' row + 1 in the list becomes PK_INDEX. E.g. the third row in
                                ' attnum order matches "3" at position 2, so PK_INDEX becomes 2.
                                If isRdbmsPostgreSql() AndAlso IsDBNull(.Item("PK_INDEX")) = False Then
                                    '***** PostgreSQLの編集 *****
                                    'PK情報の編集
                                    keyseq = .Item("PK_INDEX").ToString.Replace("{", "").Replace("}", "")
                                    Dim arrSeq As String() = keyseq.Split(","c)
                                    For i As Integer = 0 To arrSeq.Length - 1
                                        If arrSeq(i) = row + 1 Then
                                            .Item("PK_INDEX") = i + 1
                                            Exit For
                                        End If
                                    Next
                                End If
                            End With
                        Next
                    End With

                End If

            End If

            '***** キー情報 *****
            If m_SqlType = 10 Then
                '***** SQLServerの場合 *****
                If isRdbmsSqlServer() Then

                    ' SQL Server keys: primary key columns first, flagged P, then every other
                    ' index column. sp_statistics rows with TYPE 0 (table statistics) and the
                    ' index named like the primary key are skipped so the key is not listed twice.
                    Dim dtPk As DataTable
                    Dim dtKey As DataTable
                    Dim PK_Name As String = ""
                    dtPk = ExecuteSql(SQL:="sp_pkeys      @table_name='" & Replace(m_ObjName, "'", "''") & "'")
                    dtKey = ExecuteSql(SQL:="sp_statistics @table_name='" & Replace(m_ObjName, "'", "''") & "'")

                    'sp_pkeysの結果を追加
                    dtPk.DefaultView.Sort = "KEY_SEQ ASC"
                    dtKey.DefaultView.Sort = "TABLE_NAME ASC, INDEX_NAME ASC, SEQ_IN_INDEX ASC"
                    'meta(0)= テーブル名
                    'meta(1)= インデックス名
                    'meta(2)= P インデックスフラグ
                    'meta(3)= カラム名
                    'meta(4)= カラム番号
                    'sp_keysの結果を追加(主キー)
                    For row = 0 To dtPk.Rows.Count - 1
                        meta = {dtPk.Rows(row).Item("TABLE_NAME"),
                                dtPk.Rows(row).Item("PK_NAME"),
                                "P",
                                dtPk.Rows(row).Item("COLUMN_NAME"),
                                dtPk.Rows(row).Item("KEY_SEQ")}
                        _host.DataTable.Rows.Add(meta)

                        '主キー名を設定
                        PK_Name = dtPk.Rows(row).Item("PK_NAME")
                    Next
                    'sp_keysの結果を追加(インデックス)
                    For row = 0 To dtKey.Rows.Count - 1
                        '主キーは含まない  sp_keysの方に存在する主キーのインデックスを隠す
                        If dtKey.Rows(row).Item("TYPE").ToString <> "0" AndAlso dtKey.Rows(row).Item("INDEX_NAME").ToString <> PK_Name Then
                            meta = {dtKey.Rows(row).Item("TABLE_NAME"),
                                    dtKey.Rows(row).Item("INDEX_NAME"),
                                    "",
                                    dtKey.Rows(row).Item("COLUMN_NAME"),
                                    dtKey.Rows(row).Item("SEQ_IN_INDEX")}
                            _host.DataTable.Rows.Add(meta)
                        End If
                    Next

                End If

                ' PostgreSQL keys are read from PG_INDEXES. STRPOS(...) DESC puts index names
                ' containing _pkey before the others, so the primary key comes first.
                If isRdbmsPostgreSql() Then
                    Try

                        Dim sqlKey As New SQLBuilder
                        Dim dtm As DataTable
                        Dim keys As String()
                        Dim p1 As Integer
                        Dim p2 As Integer

                        sqlKey.Clear()
                        sqlKey.Append("SELECT * FROM PG_INDEXES")
                        sqlKey.Append("WHERE SCHEMANAME=CURRENT_SCHEMA()")
                        sqlKey.Append("AND   TABLENAME='{0}'", m_ObjName)
                        sqlKey.Append("ORDER BY STRPOS(INDEXNAME,'_pkey') DESC,INDEXNAME")
                        dtm = ExecuteSql(SQL:=sqlKey.ToString)

                        For row = 0 To dtm.Rows.Count - 1
                            rowV = dtm.Rows(row)
                            ' The column list is the text between the first "(" and the first ")"
                            ' of indexdef. E.g. CREATE UNIQUE INDEX t_pkey ON t USING btree (id,
                            ' code) gives id and code at positions 1 and 2, with quotes removed
                            ' and spaces trimmed.
                            p1 = rowV.Item("indexdef").ToString.IndexOf("(")
                            p2 = rowV.Item("indexdef").ToString.IndexOf(")")
                            keys = rowV.Item("indexdef").ToString.Substring(p1 + 1, p2 - p1 - 1).Split(","c)
                            For keynum As Integer = 0 To keys.Length - 1
                                meta = {m_ObjName,
                                        rowV.Item("indexname"),
                                        If(rowV.Item("indexname").ToString.Contains("_pkey"), "P", ""),
                                        keys(keynum).Replace("""", "").Trim(),
                                        keynum + 1}
                                _host.DataTable.Rows.Add(meta)
                            Next
                        Next
                    Catch ex As Exception
                        '結果をクリア
                        _host.DataTable.Rows.Clear()

                    End Try

                End If

            End If

            '***** オブジェクト情報 *****
            If m_SqlType = 11 Then

            End If

        End If

        ' Only the synchronous path publishes the outcome here; in asynchronous mode dbComplete
        ' reports it through Notify.
        If m_Notify = 0 Then
            If e.Result Is Nothing Then
                m_ReturnCode = 0
                m_ex = Nothing
            Else
                m_ReturnCode = -1
                m_ex = CType(e.Result, Exception)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Turns the worker's outcome into the Notify argument. An exception from the body's own catch
    ''' arrives in Result, an escaped one in Error. A successful run leaves the list Nothing, and
    ''' the data is on _host.DataTable.
    ''' </summary>
    Private Sub dbComplete(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim para As ArrayList = Nothing

        ' An exception thrown after DbThread's Try (in the post-processing) is in Error, and
        ' reading Result would throw it again.
        If e.Error IsNot Nothing Then
            para = New ArrayList
            para.Add(e.Error)
        ElseIf e.Result IsNot Nothing Then
            para = New ArrayList
            para.Add(e.Result)
        End If

        ' Raised even on success, with Nothing as the argument, so a handler must accept a null
        ' list; with no handler attached, RaiseEvent does nothing.
        RaiseEvent Notify(para)

    End Sub


End Class
