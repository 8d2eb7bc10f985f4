Imports System.Xml
Imports System.Data.SqlClient


Namespace QuariRex

  Public Class SBWebDBPort


    ''' <summary>
    ''' Connection string captured by the constructor. Every method that opens its own short-lived
    ''' SqlConnection builds it from this value, and OpenConnection uses it for the shared
    ''' proConnection.
    ''' </summary>
    Private prConnectionString As String

    ''' <summary>
    ''' Compared with SqlException.ErrorCode in the transactional SQLExecute and with SBErr.VirheNro
    ''' in both SQLExecuteInsertID overloads. A match there means "try again with a freshly computed
    ''' ID".
    ''' </summary>
    Const VMY_SQLEXECUTE_ERROR_PRIMARYKEY = -2147217873 'MY
    Const VMY_SQLEXECUTE_ERROR_PRIMARYKEY2 = -2146232060
    ''' <summary>
    ''' Compared with SqlException.Number. FillDataset and the connection-string SQLExecute re-run
    ''' the same command while this number keeps coming back, up to 101 attempts in total.
    ''' </summary>
    Const VMY_FILLDATASET_ERROR_DEADLOCK_VICTIM = 1205

    ''' <summary>
    ''' Errors are not rethrown. Each catch in this class records the failure here through
    ''' AsetaVirhe and returns a sentinel (False, Nothing, 0 or -1), so callers must test the result
    ''' and then consult this object.
    ''' </summary>
    Public SBErr As New SBWebErr

    ''' <summary>
    ''' Shared state for the methods that work on the instance connection: FillDataReader,
    ''' ReturnValuesInString, DoesValueExist, the transaction methods and CloseConnection.
    ''' OpenConnection must have succeeded before any of them runs.
    ''' </summary>
    Private proConnection As SqlConnection
    ''' <summary>
    ''' Set by BeginTransaction and exposed through Transaction, so callers can hand it, together
    ''' with Connection, to the overloads that take voConnection and voTransaction.
    ''' </summary>
    Private proTransaction As SqlTransaction


    ''' <summary>
    ''' Only stores the string; no connection is opened until OpenConnection or one of the
    ''' self-contained query methods runs.
    ''' </summary>
    Public Sub New(ByVal vConnectionString As String)
      MyBase.New()

      prConnectionString = vConnectionString
    End Sub


#Region " Properties "

    ''' <summary>
    ''' Nothing until BeginTransaction succeeds, and reset to Nothing whenever begin, commit or
    ''' rollback fails with an SqlException.
    ''' </summary>
    Public ReadOnly Property Transaction() As SqlTransaction
      Get
        Return proTransaction
      End Get
    End Property

    Public ReadOnly Property Connection() As SqlConnection
      Get
        Return proConnection
      End Get
    End Property

    ''' <summary>
    ''' Each call builds a new SqlConnection and replaces whatever proConnection held. The
    ''' constructor call sits outside the Try, so only an SqlException raised by Open becomes a
    ''' False result. On that path the field is cleared, so Connection then returns Nothing.
    ''' </summary>
    Public Function OpenConnection() As Boolean
      'korjattu tunnistamaan sql-palvelin poikkeukset
      Dim vOpened As Boolean = True
      proConnection = New SqlConnection(prConnectionString)
      Try
        proConnection.Open()
      Catch ex As SqlException
        Dim myError As New XmlQualifiedName("Client.Unexpected")
        SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, myError, "An unexpected exception occured on the server", False)
        proConnection = Nothing
        vOpened = False
      End Try

      Return vOpened

    End Function

    Public ReadOnly Property ConnectionString() As String
      Get
        Return prConnectionString
      End Get
    End Property

#End Region

#Region " Kasittele Transactioita "

    ''' <summary>
    ''' Requires an open proConnection. With ReadCommitted, statements in this transaction see only
    ''' data that other transactions have committed. If proConnection is Nothing, the resulting
    ''' NullReferenceException is not caught here, because only SqlException is handled.
    ''' </summary>
    Public Function BeginTransaction() As Boolean
      Try
        proTransaction = proConnection.BeginTransaction(IsolationLevel.ReadCommitted)
        Return True
      Catch ex As SqlException
        Dim myError As New XmlQualifiedName("Client.Unexpected")
        SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, myError, "An unexpected exception occured on the server", False)
        proTransaction = Nothing
        Return False
      End Try
    End Function


    ''' <summary>
    ''' Requires a successful BeginTransaction. After a successful commit, proTransaction still
    ''' refers to the finished transaction; only a failed commit clears it. Only SqlException is
    ''' caught, so calling this with no transaction surfaces as an exception to the caller.
    ''' </summary>
    Public Function CommitTransaction() As Boolean
      Try
        proTransaction.Commit()
        Return True
      Catch ex As SqlException
        Dim myError As New XmlQualifiedName("Client.Unexpected")
        SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, myError, "An unexpected exception occured on the server", False)
        proTransaction = Nothing
        Return False
      End Try
    End Function

    ''' <summary>
    ''' Same contract as CommitTransaction: True on success. On an SqlException the error is
    ''' recorded, the field cleared and False returned.
    ''' </summary>
    Public Function RollbackTransaction() As Boolean
      Try
        proTransaction.Rollback()
        Return True
      Catch ex As SqlException
        Dim myError As New XmlQualifiedName("Client.Unexpected")
        SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, myError, "An unexpected exception occured on the server", False)
        proTransaction = Nothing
        Return False
      End Try
    End Function

#End Region

    ''' <summary>
    ''' Closes the shared connection but keeps the reference; calling OpenConnection again builds a
    ''' fresh object rather than reopening this one.
    ''' </summary>
    Public Sub CloseConnection()
      proConnection.Close()
    End Sub

#Region "Read Sub"


    ''' <summary>
    ''' Works on its own connection, independent of proConnection and any pending transaction.
    ''' vWhere is appended verbatim after a space, so it must carry its own WHERE keyword or be
    ''' empty: table "Orders", field "Total" and where "WHERE Id = 5" give "SELECT Total FROM Orders
    ''' WHERE Id = 5". Only the first row is read, and the value is looked up by the name in vField,
    ''' so vField must be a column the reader exposes under exactly that name.
    ''' </summary>
    Public Function ReadOneValueFromDB(ByVal vTable As String, ByVal vField As String, ByVal vWhere As String) As String

      'korjattu tunnistamaan sql-palvelin poikkeukset

      Dim vDr As SqlDataReader

      Dim vSQL As String
      ' The WriteLog calls mark how far the method got; the catch adds the exception text to its
      ' marker.
      Dim vWriteLog As New clsBWriteLog

      vWriteLog.WriteLog("ReadOne", "", "", "")

      Dim loConnection As New SqlConnection(prConnectionString)
      ' Open sits outside the Try, so a connection failure propagates to the caller instead of
      ' being recorded in SBErr.
      loConnection.Open()
      vWriteLog.WriteLog("ReadOne1", "", "", "")
      vSQL = "SELECT " + vField + " FROM " + vTable + " " + vWhere

      Dim vSQLCmd As New SqlClient.SqlCommand(vSQL, loConnection)

      Try
        vWriteLog.WriteLog("ReadOne2", "", "", "")

        vDr = vSQLCmd.ExecuteReader
      Catch ex As SqlException
        vWriteLog.WriteLog("ReadOne3" & ex.ToString, "", "", "")
        Dim myError As New XmlQualifiedName("Client.Unexpected")
        SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, myError, "An unexpected exception occured on the server", False)
        ' Clearing vDr routes execution to the outer Else below, which yields Nothing.
        vDr = Nothing
        ReadOneValueFromDB = Nothing
      End Try
      If Not IsNothing(vDr) Then

        If vDr.Read Then

          If vDr.FieldCount > 0 Then
            ' A NULL column and a missing row both come back as Nothing, so the caller cannot tell
            ' them apart.
            If Not IsDBNull(vDr(vField)) Then
              ReadOneValueFromDB = vDr(vField)
            Else
              ReadOneValueFromDB = Nothing
            End If
          Else
            ReadOneValueFromDB = Nothing
          End If
          vDr.Close()
        Else
          ReadOneValueFromDB = Nothing
        End If
      Else
        ReadOneValueFromDB = Nothing
      End If

      loConnection.Close()

    End Function

    ''' <summary>
    ''' Runs vSQL on a private connection and returns ExecuteScalar's value (first column of the
    ''' first row) converted to String. A query with no rows yields Nothing.
    ''' </summary>
    Public Function ReadOneValueFromSQLQuery(ByVal vSQL As String, ByVal vField As String) As String

      Dim loConnection As New SqlConnection(prConnectionString)
      Try
        loConnection.Open()
        Dim loSQLCmd As New SqlClient.SqlCommand(vSQL, loConnection)
        ReadOneValueFromSQLQuery = loSQLCmd.ExecuteScalar
        loConnection.Close()
      Catch ex As SqlException
        Dim myError As New XmlQualifiedName("Client.Unexpected")
        SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, myError, "An unexpected exception occured on the server", False)
        Return Nothing
      Finally
        ' The Finally closes the connection on every path. On success Close is therefore called a
        ' second time, which SqlConnection permits.
        loConnection.Close()
      End Try

    End Function

    ''' <summary>
    ''' Uses the caller's connection and transaction without opening or closing anything. The
    ''' command's Transaction must be set, because SqlClient rejects a command on a connection with
    ''' a pending local transaction unless the command is enlisted in it.
    ''' </summary>
    Public Function ReadOneValueFromSQLQuery(ByVal vSQL As String, ByVal vField As String, ByVal voConnection As SqlConnection, ByVal voTransaction As SqlTransaction) As String

      Try
        Dim loSQLCmd As New SqlClient.SqlCommand(vSQL, voConnection)
        loSQLCmd.Transaction = voTransaction
        Dim loValue As Object = loSQLCmd.ExecuteScalar
        ' When the scalar is DBNull the return value is never assigned and stays Nothing. That is
        ' the same result as for an empty result set or a caught SqlException.
        If Not IsDBNull(loValue) Then ReadOneValueFromSQLQuery = loValue

      Catch ex As SqlException
        Dim myError As New XmlQualifiedName("Client.Unexpected")
        SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, myError, "An unexpected exception occured on the server", False)
        Return Nothing
      End Try

    End Function

    ''' <summary>
    ''' Returns the next free key, MAX(vField) + 1: a highest value of 41 gives 42. An empty table
    ''' makes MAX return NULL, which maps to 1, and a failed query returns 0. The read goes through
    ''' FillDataset on a separate connection, so it sees only committed rows, not those written
    ''' inside a caller's transaction.
    ''' </summary>
    Public Function GetMaxID(ByVal vTable As String, ByVal vField As String) As Integer


      Dim vDataSet As New DataSet

      Dim vSQL As String
      vSQL = "SELECT Max(" + vField + ") As Max_ID FROM " + vTable

      If FillDataset(vDataSet, vSQL, "Max_ID") Then
        ' An aggregate without GROUP BY always yields exactly one row, so Rows(0) exists whenever
        ' the fill succeeded.
        If IsDBNull(vDataSet.Tables("Max_ID").Rows(0).Item("Max_ID")) Then
          Return 1
        Else
          Return vDataSet.Tables("Max_ID").Rows(0).Item("Max_ID") + 1
        End If
      Else
        Return 0
      End If

    End Function

    ''' <summary>
    ''' Transaction-aware variant: the MAX is read through the caller's transaction, so rows
    ''' inserted earlier in that same transaction count. Any exception, including a CInt failure on
    ''' a non-numeric maximum, is recorded and gives 0.
    ''' </summary>
    Public Function GetMaxID(ByVal vTable As String, ByVal vField As String, ByVal voConnection As SqlConnection, ByVal voTransaction As SqlTransaction) As Integer


      Try

        Dim vSQL As String
        vSQL = "SELECT Max(" + vField + ") As Max_ID FROM " + vTable

        Dim lcResult As String = ReadOneValueFromSQLQuery(vSQL, "Max_ID", voConnection, voTransaction)
        ' ReadOneValueFromSQLQuery returns Nothing both for a NULL maximum and for a failed query.
        ' Whenever the helper reports lcResult as empty or null, the method answers 1.
        If SBWebYle.YLEOnkoArvoTyhjaTaiNull(lcResult) Then
          Return 1
        Else
          Return CInt(lcResult) + 1
        End If
      Catch ex As Exception
        GetMaxID = 0
        Dim myError As New XmlQualifiedName("Client.Unexpected")
        SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message.ToString, myError, "An unexpected exception occured on the server", False)
      End Try

    End Function


    ''' <summary>
    ''' Executes one statement on a private connection after rewriting it with DBDAOSQLToADO for SQL
    ''' Server. Returns the ExecuteNonQuery count, or -1 once an error has been recorded in SBErr.
    ''' </summary>
    Public Function SQLExecute(ByVal vSQL As String) As Integer
      Dim vReturnCode As Integer
      Dim vDeadLockSayac As Integer

      vSQL = DBDAOSQLToADO(vSQL, SBWebDbSettings.pnuADOTietokannanTyyppi.pniMicrosoftSQLServer) 'Voi kutsua vain SQL Serverillä

      Dim vConnection As New SqlConnection(prConnectionString)
      ' Open is outside the Try, so a failure to connect propagates rather than producing -1.
      vConnection.Open()
      Dim vCMD As New SqlCommand(vSQL, vConnection)
      ' The same command is re-run only while the server reports
      ' VMY_FILLDATASET_ERROR_DEADLOCK_VICTIM. If attempt n fails that way the counter becomes n,
      ' and when it reaches 101 the error is recorded and the loop ends, so at most 101 executions
      ' happen. Any other SqlException number is recorded at once and ends the loop with -1.
      Do
        Try
          vReturnCode = vCMD.ExecuteNonQuery
          vDeadLockSayac = 0
        Catch ex As SqlException
          Select Case ex.Number
            Case Is <> VMY_FILLDATASET_ERROR_DEADLOCK_VICTIM
              Dim myError As New XmlQualifiedName("Client.Unexpected")
              SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, myError, "An unexpected exception occured on the server", False)
              vReturnCode = -1
              vDeadLockSayac = 0
            Case 0
              vDeadLockSayac = 0
            Case Else
              vDeadLockSayac = vDeadLockSayac + 1
              If vDeadLockSayac > 100 Then
                Dim myError As New XmlQualifiedName("Client.Unexpected")
                SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, myError, "An unexpected exception occured on the server", False)
                vReturnCode = -1
                vDeadLockSayac = 0
              End If
          End Select
        End Try
      Loop Until vDeadLockSayac = 0
      vConnection.Close()

      Return vReturnCode
    End Function

    ''' <summary>
    ''' Runs on the caller's connection and transaction and leaves both open. Unlike the overload
    ''' above, it branches on SqlException.ErrorCode. The two primary-key codes are recorded and
    ''' return -1 at once, and ErrorCode 0 ends the loop without recording anything. Every other
    ''' error is retried, and it is recorded with -1 only when the counter passes 100.
    ''' </summary>
    Public Function SQLExecute(ByVal vSQL As String, ByVal voConnection As SqlConnection, ByVal voTransaction As SqlTransaction) As Integer
      Dim vReturnCode As Integer
      Dim vDeadLockSayac As Integer

      vSQL = DBDAOSQLToADO(vSQL, SBWebDbSettings.pnuADOTietokannanTyyppi.pniMicrosoftSQLServer) 'Voi kutsua vain SQL Serverillä

      Dim vCMD As New SqlCommand(vSQL, voConnection)
      vCMD.Transaction = voTransaction
      Do
        Try
          vReturnCode = vCMD.ExecuteNonQuery
          vDeadLockSayac = 0
        Catch ex As SqlException
          Select Case ex.ErrorCode
            Case VMY_SQLEXECUTE_ERROR_PRIMARYKEY, VMY_SQLEXECUTE_ERROR_PRIMARYKEY2
              Dim myError As New XmlQualifiedName("Client.Unexpected")
              SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, myError, "An unexpected exception occured on the server", False)
              vReturnCode = -1
              vDeadLockSayac = 0
            Case 0
              vDeadLockSayac = 0
            Case Else
              vDeadLockSayac = vDeadLockSayac + 1
              If vDeadLockSayac > 100 Then
                Dim myError As New XmlQualifiedName("Client.Unexpected")
                SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, myError, "An unexpected exception occured on the server", False)
                vReturnCode = -1
                vDeadLockSayac = 0
              End If
          End Select
        End Try
      Loop Until vDeadLockSayac = 0

      Return vReturnCode
    End Function

    ''' <summary>
    ''' Runs an INSERT whose text carries the "&lt;INSERTID&gt;" marker, substituting a generated
    ''' key, and retries with a new key while the failure is a primary-key violation. On the first
    ''' pass a positive vIDArvo is trusted and vIDArvo + 1 is used without a query; later passes, or
    ''' a vIDArvo of 0, ask GetMaxID. On success the key used is written back to vIDArvo. For
    ''' example, vIDArvo 7 tries 8 first, and if 8 collides the next pass uses MAX + 1.
    ''' </summary>
    Public Function SQLExecuteInsertID(ByVal vQuery As String, _
                                       ByVal vIDTaulu As String, _
                                       ByVal vIDKentta As String, _
                                       Optional ByRef vIDArvo As Integer = 0) As Integer
      Dim vErrorFunc As Integer
      Dim vMyskipteksti As String = ""
      Dim vMyID As Integer
      Dim vQuerySet As Boolean
      Dim vSilmukkaLaskuri As Integer

      vSilmukkaLaskuri = 0
      Do

        ' A blank vIDTaulu means no key generation: the query runs unchanged and vMyID stays 0, so
        ' a successful run also sets vIDArvo to 0.
        If Len(Trim(vIDTaulu)) <> 0 Then

          If vSilmukkaLaskuri = 0 And vIDArvo > 0 Then
            vMyID = vIDArvo + 1
          Else
            vMyID = GetMaxID(vIDTaulu, vIDKentta)
          End If

          vMyskipteksti = SBWebYle.SQLVaihdaLainaustenUlkopuolisetMerkit(vQuery, "<INSERTID>", vMyID)

        Else
          vMyskipteksti = vQuery
        End If

        ' SQLExecute performs its own DBDAOSQLToADO rewrite, so vQuery may be written in the
        ' Access-style dialect.
        vErrorFunc = SQLExecute(vMyskipteksti)

        ' Only a -1 result inspects the recorded error number. A primary-key match requests
        ' another pass; anything else stops with -1 returned.
        If vErrorFunc = -1 Then
          Dim vError As Integer = SBErr.VirheNro
          vSilmukkaLaskuri = vSilmukkaLaskuri + 1
          If vError = VMY_SQLEXECUTE_ERROR_PRIMARYKEY Or vError = VMY_SQLEXECUTE_ERROR_PRIMARYKEY2 Then
            vQuerySet = True
          Else
            vQuerySet = False
          End If
        Else
          vIDArvo = vMyID
          vQuerySet = False
        End If

      Loop Until vQuerySet = False Or vSilmukkaLaskuri > 100

      ' The loop ends on success, on a non-key error, or once the counter exceeds 100 failed
      ' passes. The last SQLExecute result is what gets returned.
      Return vErrorFunc
    End Function


    ''' <summary>
    ''' Same algorithm as the overload above, but both the MAX lookup and the INSERT run inside the
    ''' caller's transaction. Keys taken by earlier inserts of that transaction are therefore seen
    ''' on retry.
    ''' </summary>
    Public Function SQLExecuteInsertID(ByVal voConnection As SqlConnection, _
                                   ByVal voTransaction As SqlTransaction, _
                                   ByVal vQuery As String, _
                                   ByVal vIDTaulu As String, _
                                   ByVal vIDKentta As String, _
                                   Optional ByRef vIDArvo As Integer = 0) As Integer
      Dim vErrorFunc As Integer
      Dim vMyskipteksti As String = ""
      Dim vMyID As Integer
      Dim vQuerySet As Boolean
      Dim vSilmukkaLaskuri As Integer

      vSilmukkaLaskuri = 0
      Do

        If Len(Trim(vIDTaulu)) <> 0 Then

          If vSilmukkaLaskuri = 0 And vIDArvo > 0 Then
            vMyID = vIDArvo + 1
          Else
            vMyID = GetMaxID(vIDTaulu, vIDKentta, voConnection, voTransaction)
          End If

          vMyskipteksti = SBWebYle.SQLVaihdaLainaustenUlkopuolisetMerkit(vQuery, "<INSERTID>", vMyID)

        Else
          vMyskipteksti = vQuery
        End If

        vErrorFunc = SQLExecute(vMyskipteksti, voConnection, voTransaction)

        If vErrorFunc = -1 Then
          Dim vError As Integer = SBErr.VirheNro
          vSilmukkaLaskuri = vSilmukkaLaskuri + 1
          If vError = VMY_SQLEXECUTE_ERROR_PRIMARYKEY Or vError = VMY_SQLEXECUTE_ERROR_PRIMARYKEY2 Then
            vQuerySet = True
          Else
            vQuerySet = False
          End If
        Else
          vIDArvo = vMyID
          vQuerySet = False
        End If

      Loop Until vQuerySet = False Or vSilmukkaLaskuri > 100

      Return vErrorFunc
    End Function

    ''' <summary>
    ''' Executes on proConnection, so OpenConnection must have run. The caller owns the returned
    ''' reader and must close it before another command uses the same connection. The command is not
    ''' given proTransaction, so SqlClient refuses it while a BeginTransaction transaction is
    ''' pending. Returns Nothing after recording an SqlException.
    ''' </summary>
    Public Function FillDataReader(ByVal vSQL As String) As SqlDataReader

      Dim vCmd As New SqlCommand(vSQL, proConnection)
      Try
        FillDataReader = vCmd.ExecuteReader
      Catch ex As SqlException
        Dim myError As New XmlQualifiedName("Client.Unexpected")
        SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, myError, "An unexpected exception occured on the server", False)
        Return Nothing
      End Try

    End Function

    ''' <summary>
    ''' Joins the first column of every row into a comma-separated list, using proConnection. Rows 3
    ''' and 5 build "3, 5, "; trimming gives "3, 5," and dropping the last character leaves "3, 5".
    ''' No rows leave an empty string. There is no Try, so errors propagate.
    ''' </summary>
    Public Function ReturnValuesInString(ByVal vSQL As String) As String
      Dim vDr As SqlDataReader
      ReturnValuesInString = ""

      Dim vCmd As New SqlCommand(vSQL, proConnection)
      vDr = vCmd.ExecuteReader

      Do While vDr.Read
        ReturnValuesInString = ReturnValuesInString + (vDr(0) & ", ")

      Loop
      vDr.Close()

      If Len(Trim(ReturnValuesInString)) > 2 Then
        ReturnValuesInString = Trim(ReturnValuesInString)
        ReturnValuesInString = ReturnValuesInString.Substring(0, ReturnValuesInString.Length - 1)
      End If

    End Function

    ''' <summary>
    ''' True when vSQL returns at least one row. SqlDataAdapter.Fill opens proConnection itself if
    ''' it is closed and closes it again afterwards, so only the connection object has to exist.
    ''' Exceptions are not caught.
    ''' </summary>
    Public Function DoesValueExist(ByVal vSQL As String) As Boolean
      Dim vAdapter As New SqlDataAdapter(vSQL, proConnection)
      Dim vDataSet As New DataSet

      vAdapter.Fill(vDataSet, "DoesValueExist")

      If vDataSet.Tables("DoesValueExist").Rows.Count > 0 Then
        DoesValueExist = True
      Else
        DoesValueExist = False
      End If

    End Function

    ''' <summary>
    ''' Fills the table vTable in vDataSet through a private connection. Fill adds rows to an
    ''' existing table of that name rather than replacing it. Returns True on success. A deadlock is
    ''' retried up to 101 attempts, as in SQLExecute; any other SqlException is recorded and returns
    ''' False.
    ''' </summary>
    Public Function FillDataset(ByRef vDataSet As DataSet, ByVal vSQL As String, ByVal vTable As String) As Boolean
      Dim vDeadLockSayac As Integer

      Dim vPohjaSQLConnection As New SqlConnection(prConnectionString)
      vPohjaSQLConnection.Open()

      Dim vAdapter As New SqlClient.SqlDataAdapter(vSQL, vPohjaSQLConnection)


      Do
        Try
          vAdapter.Fill(vDataSet, vTable)
          FillDataset = True
          vDeadLockSayac = 0
        Catch ex As SqlException
          Select Case ex.Number
            ' An error number of 0 ends the loop without recording anything. The return value is
            ' then never set, so the function yields the default False.
            Case 0
              vDeadLockSayac = 0
            Case VMY_FILLDATASET_ERROR_DEADLOCK_VICTIM
              vDeadLockSayac = vDeadLockSayac + 1
              If vDeadLockSayac > 100 Then
                Dim myError As New XmlQualifiedName("Client.Unexpected")
                SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, myError, "An unexpected exception occured on the server", False)
                FillDataset = False
                vDeadLockSayac = 0
              End If
            Case Else
              Dim myError As New XmlQualifiedName("Client.Unexpected")
              SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, myError, "An unexpected exception occured on the server", False)
              FillDataset = False
              vDeadLockSayac = 0
          End Select
        End Try
      Loop Until vDeadLockSayac = 0

      vPohjaSQLConnection.Close()
    End Function

    ''' <summary>
    ''' Transaction-aware variant: the adapter is rebuilt on each attempt with its SelectCommand
    ''' enlisted in voTransaction, so the read sees that transaction's uncommitted rows. Besides the
    ''' SqlException cases of the overload above, any other exception is recorded with
    ''' MY_DETAILERR_SERVERERROR and returns False.
    ''' </summary>
    Public Function FillDataset(ByRef vDataSet As DataSet, ByVal vSQL As String, ByVal vTable As String, ByVal voConnection As SqlConnection, ByVal voTransaction As SqlTransaction) As Boolean
      Dim vDeadLockSayac As Integer

      Do
        Try
          Dim vAdapter As New SqlDataAdapter(vSQL, voConnection)
          vAdapter.SelectCommand.Transaction = voTransaction
          vAdapter.Fill(vDataSet, vTable)
          FillDataset = True
          vDeadLockSayac = 0
        Catch ex As SqlException
          Select Case ex.Number
            Case 0
              vDeadLockSayac = 0
            Case VMY_FILLDATASET_ERROR_DEADLOCK_VICTIM
              vDeadLockSayac = vDeadLockSayac + 1
              If vDeadLockSayac > 100 Then
                Dim myError As New XmlQualifiedName("Client.Unexpected")
                SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, myError, "An unexpected exception occured on the server", False)
                FillDataset = False
                vDeadLockSayac = 0
              End If
            Case Else
              Dim myError As New XmlQualifiedName("Client.Unexpected")
              SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, myError, "An unexpected exception occured on the server", False)
              FillDataset = False
              vDeadLockSayac = 0
          End Select
        Catch ex As Exception
          Dim myError As New XmlQualifiedName("Client.Unexpected")
          SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, myError, "An unexpected exception occured on the server", False)
          FillDataset = False
          vDeadLockSayac = 0
        End Try
      Loop Until vDeadLockSayac = 0
    End Function


    ''' <summary>
    ''' Returns the number of rows Fill added to vDataTable, 0 for an empty result, and -1 after
    ''' recording an SqlException. The connection is private to this call.
    ''' </summary>
    Public Function FillDataTable(ByRef vDataTable As DataTable, ByVal vSQL As String) As Integer

      Dim vPohjaSQLConnection As New SqlConnection(prConnectionString)
      vPohjaSQLConnection.Open()

      Dim vAdapter As New SqlClient.SqlDataAdapter(vSQL, vPohjaSQLConnection)

      Try

        FillDataTable = vAdapter.Fill(vDataTable)

      Catch ex As SqlException
        Dim myError As New XmlQualifiedName("Client.Unexpected")
        SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, myError, "An unexpected exception occured on the server", False)
        FillDataTable = -1
      End Try

      vPohjaSQLConnection.Close()

    End Function

#End Region

#Region "SQL DBDAO -> ADO"

    ''' <summary>
    ''' Handles INSERT ... SELECT statements: builds a target column list from the AS aliases of the
    ''' SELECT part and splices it in front of " SELECT". A statement with no SELECT, such as INSERT
    ''' ... VALUES, is returned unchanged.
    ''' </summary>
    Public Function DBMuunnaINSERTLauseADOMuotoon(ByVal vSQL As String) As String
      '===============================================================================
      'T‰m‰ funktio muuntaa DBDAO SQL kyselyss‰ olevat DAO spesifi komentsarjat
      'ADO Komentosarjoiksi joita SQLSERVER ja MYSQL tietokannat tukee
      '===============================================================================

      Dim vMyos() As Object
      Dim vMyoslause As String
      Dim vMyoskentta As String
      Dim vSelectKohta As Integer
      Dim vWhereKohta As Integer
      Dim vSarakkeitaYht As Integer
      Dim vSulkuKohta As Integer
      Dim vKasitellaan As Boolean
      Dim i As Integer

      vSelectKohta = InStr(UCase(vSQL), "SELECT")

      ' A "(" before SELECT normally means the INSERT already names its columns, as in "INSERT
      ' INTO T (A, B) SELECT ...", so the statement is left as is. The only exception is a WITH
      ' before that "(" with no second "(" before SELECT; such a statement is still rewritten.
      vSulkuKohta = InStr(Left(vSQL, vSelectKohta), "(")
      If vSulkuKohta > 0 Then
        If InStr(Left(vSQL, vSulkuKohta), "WITH") > 0 Then
          If InStr(Mid(vSQL, vSulkuKohta + 1, vSelectKohta - vSulkuKohta), "(") > 0 Then
            vKasitellaan = False
          Else
            vKasitellaan = True
          End If
        Else
          vKasitellaan = False
        End If
      Else
        vKasitellaan = True
      End If

      If vKasitellaan Then

        If vSelectKohta > 0 Then

          ' Skips the six letters of SELECT plus the one character that follows.
          vMyoslause = Trim(Mid(vSQL, vSelectKohta + 7))

          vWhereKohta = InStr(UCase(vMyoslause), " WHERE")

          ' Finds the first " WHERE" that lies outside quotes and at the top parenthesis level, so
          ' a WHERE inside a subquery in the column list does not cut the text short. Each
          ' rejected match resumes the search six characters further on.
          Do While vWhereKohta <> 0 AndAlso (SBWebYle.SQLOnkoLainausMerkkiPaalla(vMyoslause, vWhereKohta) OrElse Not SQLOnkoSamanSulkuRajauksenSisalla(vMyoslause, 1, vWhereKohta))
            vWhereKohta = InStr(vWhereKohta + 6, UCase(vMyoslause), " WHERE")
          Loop

          If vWhereKohta <> 0 Then
            ' Only the column part before the WHERE is kept, so aliases used in the WHERE are not
            ' picked up.
            vMyoslause = Trim(Mid(vMyoslause, 1, vWhereKohta))
          End If

          ' Returns the last array index, or -1 when no aliases were found. In that case
          ' vMyoskentta stays empty and the statement is reassembled unchanged.
          vSarakkeitaYht = SQLPoimiSelectLauseenAliasKentat(vMyoslause, vMyos)

          vMyoskentta = ""
          If vSarakkeitaYht > -1 Then
            For i = 0 To vSarakkeitaYht
              vMyoskentta = SBWebYle.YLEYhdistaMJ(vMyoskentta, vMyos(i), ",")
            Next i
            vMyoskentta = "(" & vMyoskentta & ")"
          End If

          ' This second search uses " SELECT" with a leading space. Left keeps that space and Mid
          ' starts from it, so the column list lands between the table part and " SELECT".
          vSelectKohta = InStr(UCase(vSQL), " SELECT")
          DBMuunnaINSERTLauseADOMuotoon = Left(vSQL, vSelectKohta) + vMyoskentta + Mid(vSQL, vSelectKohta)

        Else
          DBMuunnaINSERTLauseADOMuotoon = vSQL
        End If

      Else
        DBMuunnaINSERTLauseADOMuotoon = vSQL
      End If

    End Function

#End Region

#Region "SQL Sub's"

    ''' <summary>
    ''' Scans for " AS " case-insensitively. For each match outside quotes and at the top
    ''' parenthesis level, it copies the text after it up to the next comma, or to the end of the
    ''' string. "CAST(a AS int) AS C" yields only "C", because the first " AS " sits inside the
    ''' parentheses. Returns the highest filled index: two aliases return 1, and none returns -1
    ''' with valiTaulu left untouched.
    ''' </summary>
    Public Function SQLPoimiSelectLauseenAliasKentat(ByVal vSelectLause As String, ByRef valiTaulu() As Object) As Integer
      '===============================================================================
      'Haetaan esiintyv‰t alias nimet Select lausulkeen useita aliaksia voi ol
      'Output array muuttujaan jossa 1 sarake on 1 alias k‰sky. Paluuarvo on saraketen M‰‰r‰
      '===============================================================================
      Dim vUppercaseSelectLause As String
      Dim vKohta As Integer
      Dim vCount As Integer
      Dim vKohta2 As Integer

      vUppercaseSelectLause = UCase(vSelectLause)
      vCount = 0
      vKohta = 1
      vKohta = InStr(vKohta, vUppercaseSelectLause, " AS ")

      Do While vKohta > 0
        ' Moves past " AS " so the alias starts here. Positions come from the uppercased copy but
        ' cut the original text, so the alias keeps its casing.
        vKohta = vKohta + 4
        'Tarkastetaan ettei olla lainausmerkkien sisist‰ ja onko saman sulkuparin sis‰ll‰
        If Not SBWebYle.SQLOnkoLainausMerkkiPaalla(vUppercaseSelectLause, vKohta) Then
          If SQLOnkoSamanSulkuRajauksenSisalla(vUppercaseSelectLause, 1, vKohta) Then
            vKohta2 = InStr(vKohta, vUppercaseSelectLause, ",")
            ' ReDim Preserve grows the array by one slot per alias and keeps the earlier entries.
            ReDim Preserve valiTaulu(vCount)
            If vKohta2 > 0 Then
              valiTaulu(vCount) = Mid(vSelectLause, vKohta, vKohta2 - vKohta)
            Else
              valiTaulu(vCount) = Right(vSelectLause, Len(vSelectLause) - vKohta + 1)
            End If
            vCount = vCount + 1
          End If
        End If

        vKohta = InStr(vKohta, vUppercaseSelectLause, " AS ")
      Loop
      'K‰ytet‰‰n lukuja joista 0 lukien tieto
      'Eli jos jo vCount loopin j‰lkeen on 1 niin array on 0 indexist‰
      SQLPoimiSelectLauseenAliasKentat = vCount - 1

    End Function

    ''' <summary>
    ''' True when the text from vKohta1 up to, but not including, vKohta2 has as many "(" as ")",
    ''' ignoring characters the quote helper reports as inside a literal. For "f(a) x" with 1 and 6,
    ''' the count goes +1, -1 and ends at 0, giving True; for "f(a x" it ends at 1, giving False.
    ''' Callers pass their scan start as vKohta1 to ask whether a match is at the same nesting
    ''' level.
    ''' </summary>
    Public Function SQLOnkoSamanSulkuRajauksenSisalla(ByVal vTeksti As String, ByVal vKohta1 As Integer, ByVal vKohta2 As Integer) As Boolean
      Dim i As Integer
      Dim vAvoimetSulut As Integer
      Dim vChar As String

      vAvoimetSulut = 0
      For i = vKohta1 To vKohta2 - 1
        vChar = Mid(vTeksti, i, 1)
        If Not SBWebYle.SQLOnkoLainausMerkkiPaalla(vTeksti, i) Then
          Select Case vChar
            Case "("
              vAvoimetSulut = vAvoimetSulut + 1
            Case ")"
              vAvoimetSulut = vAvoimetSulut - 1
          End Select
        End If
      Next i

      If vAvoimetSulut = 0 Then
        SQLOnkoSamanSulkuRajauksenSisalla = True
      Else
        SQLOnkoSamanSulkuRajauksenSisalla = False
      End If

    End Function

#End Region

#Region "Delete from Db Sub"

    ''' <summary>
    ''' Returns True unless SQLExecute signalled -1. If OpenConnection fails, proConnection is
    ''' Nothing and CloseConnection throws, which the general catch turns into False.
    ''' </summary>
    Public Function DeleteRecordFromDb(ByVal vSQL As String) As Boolean
      Dim vErrorFunc As Integer

      Try
        OpenConnection()
        vErrorFunc = SQLExecute(vSQL)
        CloseConnection()

        Return vErrorFunc <> -1
      Catch ex As SqlException
        Dim myError As New XmlQualifiedName("Client.Unexpected")
        SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, myError, "An unexpected exception occured on the server", False)
        Return False
      Catch ex As Exception
        Dim myError As New XmlQualifiedName("Client.Unexpected")
        SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, myError, "An unexpected exception occured on the server", False)
        DeleteRecordFromDb = False
      End Try

    End Function

#End Region

#Region "DBDAO SQL -> Client / SQL Provider (oletus tietokantatyyppi = Access)"

    ''' <summary>
    ''' Translation pipeline used by SQLExecute. It strips a trailing semicolon, resolves SB_SRVC
    ''' blocks for the target database and applies the dialect rewrites. It then dispatches on the
    ''' first six characters to the INSERT, UPDATE or DELETE rewrite; SELECT and anything else
    ''' return after the dialect step. For SQL Server, "DELETE * FROM T;" becomes "DELETE * FROM T"
    ''' and then "DELETE FROM T".
    ''' </summary>
    Public Function DBDAOSQLToADO(ByVal vSQL As String, ByVal vTietokannanTyyppi As SBWebDbSettings.pnuADOTietokannanTyyppi) As String
      '===============================================================================
      'T‰m‰ funktio muuntaa DBDAO SQL kyselyss‰ olevat DAO spesifi komentsarjat
      'Client.ADOProvider: SQL provider komentosarjoiksi joita SQLSERVER ja MYSQL tietokannat
      'tukee.
      '===============================================================================
      Dim vLause, vLoppuosa As String
      Dim vKomento As String

      vLoppuosa = ""
      vLause = DBTarkastaLoppuPuolipiste(vSQL)
      vLause = SQLTKTyypinMukaisetKomennotAseta(vLause, vTietokannanTyyppi)

      Select Case vTietokannanTyyppi
        Case SBWebDbSettings.pnuADOTietokannanTyyppi.pniAccess
          vLause = AccessKonvertoinnit(vLause)
        Case SBWebDbSettings.pnuADOTietokannanTyyppi.pniMicrosoftSQLServer
          vLause = SQLServerKonvertoinnit(vLause)
          '************************************************************
          'Tarkistaa onko kysee DISTINCTROW lauseen kohdalla (Access) 
          'koska se on eri komennosarja SQLServerill‰
          '************************************************************
          vLause = SBWebYle.SQLVaihdaLainaustenUlkopuolisetMerkit(vLause, " DISTINCTROW ", " ")

          ' Boolean literals are written as -1 and 0 for SQL Server.
          vLause = SBWebYle.SQLVaihdaLainaustenUlkopuolisetMerkit(vLause, "True", "-1")
          vLause = SBWebYle.SQLVaihdaLainaustenUlkopuolisetMerkit(vLause, "False", "0")

      End Select

      ' The keyword is taken from the first six characters after uppercasing, so a statement with
      ' leading whitespace falls to Case Else and is returned without the statement-specific
      ' rewrite.
      vKomento = UCase(Left(vLause, 6))
      Select Case vKomento
        Case "SELECT"
          Return vLause
        Case "INSERT"
          Return DBMuunnaINSERTLauseADOMuotoon(vLause)
        Case "UPDATE"
          Return DBMuunnaUPDATELauseADOMuotoon(vLause, vTietokannanTyyppi)
        Case "DELETE"
          'Suorita DELETE

          Return SBWebYle.YLEYhdistaMJ(vLoppuosa, DBMuunnaDELETELauseADOMuotoon(vLause, vTietokannanTyyppi), ";")
        Case Else
          Return vLause
      End Select

    End Function

#End Region

#Region "DBDAO SQL -> ADO SUB Prosedyurit"

#Region "DBDAO SQL -> ADO Erikoisalilauseet (oletus tietokantatyyppi = Access)"

    '===============================================================================
    'T‰m‰ sub muuntaa DBDAO SQL kyselyss‰ olevat DAO spesifi komentsarjat
    'ADO Komentosarjoiksi joita SQLSERVER ja MYSQL tietokannat tukee
    '===============================================================================

#Region "New SQLServer Subs"

    ''' <summary>
    ''' Removes exactly one trailing semicolon. "SELECT 1;" becomes "SELECT 1", but "SELECT 1; "
    ''' keeps it because its last character is a space.
    ''' </summary>
    Private Function DBTarkastaLoppuPuolipiste(ByVal vLause As String) As String

      If Right(vLause, 1) = ";" Then
        DBTarkastaLoppuPuolipiste = Left(vLause, Len(vLause) - 1)
      Else
        DBTarkastaLoppuPuolipiste = vLause
      End If

    End Function

    ''' <summary>
    ''' Resolves SB_SRVC(type,text) blocks. When type matches the name for vTietoKantaTyyppi the
    ''' block is replaced by its text; otherwise the whole block is dropped. With type 1, "SELECT
    ''' SB_SRVC(SQLSERVER,GETDATE()) FROM T" becomes "SELECT GETDATE() FROM T"; with type 0 it
    ''' becomes "SELECT  FROM T". Matching is case-insensitive, and blocks in quoted text are
    ''' skipped.
    ''' </summary>
    Public Function SQLTKTyypinMukaisetKomennotAseta(ByVal vSQL As String, ByVal vTietoKantaTyyppi As Integer) As String
      '**************************************************************************
      'Katsotaan onko kyseess‰ SQL lause
      '**************************************************************************
      Dim vStartKohta As Integer
      Dim valiFunc As Integer
      Dim vmyTempRight As String
      Dim vPilkkuKohta As Integer
      Dim vTmpFind As String
      Dim valiFuncExtra As String
      Dim vTmp As String
      Dim vKomento As String = "SB_SRVC("

      vTmp = vSQL
      vTmpFind = SQLPalautaTKTyypinNumeroTekstina(vTietoKantaTyyppi)

      Dim vTmpUC As String
      Dim vTmpUC1 As String = UCase(vKomento)
      vTmpUC = UCase(vTmp)
      Dim vTmpBeforeUpper As String = vTmp

      vStartKohta = 1

      Do While Not InStr(vStartKohta, vTmpUC, vTmpUC1) = 0

        vStartKohta = InStr(vStartKohta, vTmpUC, vTmpUC1)

        If Not SBWebYle.SQLOnkoLainausMerkkiPaalla(vTmpUC, vStartKohta) Then 'Tarkistetaan onko lainausmerkkien sis‰ll‰

          Dim vmyTempLeft As String = Left(vTmpBeforeUpper, vStartKohta - 1) 'Kasellyt tekstit talteen

          ' Gets the absolute position of the ")" that closes the SB_SRVC "(", counting nested
          ' parentheses. In the example above it is 35, the second of the two closing brackets.
          valiFunc = SQLPalautaLopetusSulku(vTmpUC, vStartKohta + Len(vKomento)) 'Etsit‰‰n loppusulku

          ' Only the part up to the first comma matters. It is compared with "SB_SRVC(" plus the
          ' type name, for example "SB_SRVC(SQLSERVER".
          Dim vParametri As String = Mid(vTmpBeforeUpper, vStartKohta, valiFunc - 1)

          vmyTempRight = Right(vTmpBeforeUpper, Len(vTmpBeforeUpper) - valiFunc)

          'Poimitaan parametri ja verrataan tietokantatyyppiin
          vPilkkuKohta = InStr(vParametri, ",")

          If UCase(Left(vParametri, vPilkkuKohta - 1)) = UCase(vKomento & vTmpFind) Then
            ' Takes the text between the comma and the closing bracket. In the example that is
            ' positions 26 to 34, "GETDATE()".
            valiFuncExtra = Mid(vTmp, vStartKohta + vPilkkuKohta, valiFunc - vPilkkuKohta - vStartKohta)
          Else
            valiFuncExtra = ""
          End If

          vTmp = vmyTempLeft & valiFuncExtra & vmyTempRight

          vStartKohta = vStartKohta + 1
          ' The replacement can be shorter or longer than the block, so both the uppercase copy
          ' and the original are rebuilt before the next search.
          vTmpUC = UCase(vTmp)
          vTmpBeforeUpper = vTmp
        Else
          vStartKohta = vStartKohta + 1
        End If

      Loop

      SQLTKTyypinMukaisetKomennotAseta = vTmp

    End Function

    ''' <summary>
    ''' Rewrites Access-style functions into SQL Server syntax. The first step turns
    ''' "IIF(x&gt;1,'a','b')" into " CASE WHEN x&gt;1 THEN 'a' ELSE 'b' END ": the first top-level
    ''' comma becomes THEN, the next one ELSE, and the matching ")" becomes END.
    ''' </summary>
    Private Function SQLServerKonvertoinnit(ByVal vLause As String) As String
      Dim vTemp As String

      '****************************************************************
      'Jos kyseess‰ on IIF RCF -> CASE WHEN Kondition THEN True Else False -lauseen vaihto
      '****************************************************************
      vTemp = SQLVaihdaKomentoSarja(vLause, "IIF(", " CASE WHEN ", ",", " THEN ", ",", " ELSE ", ")", " END ")
      '****************************************************************
      'Jos kyseess‰ on ClNG RCF -> Convert(INT, funktion vaihto
      '****************************************************************
      vTemp = SBWebYle.SQLVaihdaLainaustenUlkopuolisetMerkit(vTemp, "CLNG(", "CONVERT(Int,")
      '****************************************************************
      'Jos kyseess‰ on CDBL RCF -> Convert(Float,  funktion vaihto
      '****************************************************************
      vTemp = SBWebYle.SQLVaihdaLainaustenUlkopuolisetMerkit(vTemp, "CDBL(", "CONVERT(float,")
      '****************************************************************
      'Jos kyseess‰ on IsNumeric RCF -> IsNumeric = 1   funktion vaihto
      '****************************************************************
      vTemp = SQLVaihdaKomentoSarja(vTemp, "ISNUMERIC(", "ISNUMERIC(", ")", ") = 1", "", "", "", "")

      '****************************************************************
      'Jos kyseess‰ on FormatD -> Convert(datetime,Floor(Convert(Float,  funktion vaihto
      '****************************************************************
      vTemp = SQLVaihdaKomentoSarja(vTemp, "FORMATD(", "CONVERT(dateTime,FLOOR(CONVERT(Float,", ")", ")))", "", "", "", "")
      '****************************************************************
      'Jos kyseess‰ on FormatS RCF -> COALESCE(  funktion vaihto
      '****************************************************************
      vTemp = SQLVaihdaKomentoSarja(vTemp, "FORMATS(", "COALESCE(", ")", ",'')", "", "", "", "")
      '****************************************************************
      'Jos kyseess‰ on FormatN -> Coalesce(  funktion vaihto
      '****************************************************************
      vTemp = SQLVaihdaKomentoSarja(vTemp, "FORMATN(", "COALESCE(", ")", ",0)", "", "", "", "")
      '****************************************************************
      'Jos kyseess‰ on FormatPVM -> Round(Convert(Float,  funktion vaihto
      '****************************************************************
      vTemp = SQLVaihdaKomentoSarja(vTemp, "FORMATPVM(", "ROUND(CONVERT(FLOAT,", ")", "),0,1)", "", "", "", "")

      ' Each rewrite works on the output of the previous one, and closing brackets are matched at
      ' the opening's nesting level. So FORMATN(CLNG(a)) first becomes FORMATN(CONVERT(Int,a)) and
      ' then COALESCE(CONVERT(Int,a),0).
      SQLServerKonvertoinnit = vTemp

    End Function

    ''' <summary>
    ''' Rewrites for the Access target. FORMATD(x) gains a ",'ddddd'" argument, and COALESCE(a,b) is
    ''' renamed to NZ(a,b) with its comma and bracket kept. FORMATS( and FORMATPVM( are only
    ''' renamed, and FORMATN is handled by SQLAccessFormatNKonvertointi.
    ''' </summary>
    Private Function AccessKonvertoinnit(ByVal vLause As String) As String
      Dim vTemp As String

      '****************************************************************
      'Jos kyseess‰ on FormatD -> Format funktion vaihto
      '****************************************************************
      vTemp = SQLVaihdaKomentoSarja(vLause, "FORMATD(", "FORMAT(", ")", ",'ddddd')")

      '****************************************************************
      'Jos kyseess‰ on Coalesce -> NZ funktion vaihto
      '****************************************************************
      vTemp = SQLVaihdaKomentoSarja(vTemp, "COALESCE(", "NZ(", ",", ",", ")", ")")

      '****************************************************************
      'Jos kyseess‰ on FormatS -> cStr(
      '****************************************************************
      vTemp = SQLVaihdaKomentoSarja(vTemp, "FORMATS(", "CSTR(")
      '****************************************************************
      'Jos kyseess‰ on FormatPVM -> Fix(  funktion vaihto
      '****************************************************************
      vTemp = SQLVaihdaKomentoSarja(vTemp, "FORMATPVM(", "FIX(")

      '****************************************************************
      'Jos kyseess‰ on FormatN -> IIF( ... Is Null,0, ...) funktion vaihto
      '****************************************************************
      vTemp = SQLAccessFormatNKonvertointi(vTemp)

      AccessKonvertoinnit = vTemp

    End Function

    ''' <summary>
    ''' Replaces each valiEtsittava1 outside quotes, case-insensitively, with valiKorvattava1. For
    ''' that occurrence it then replaces the first valiEtsittava2, 3 and 4 found after it at the
    ''' same nesting level, in that order, skipping blank optional pairs. Later searches start just
    ''' after the inserted text, so a replacement containing its own search text, such as
    ''' "ISNUMERIC(" for "ISNUMERIC(", is not matched again.
    ''' </summary>
    Public Function SQLVaihdaKomentoSarja(ByVal valiTeksti As String, ByVal valiEtsittava1 As String, ByVal valiKorvattava1 As String, Optional ByVal valiEtsittava2 As String = "", Optional ByVal valiKorvattava2 As String = "", Optional ByVal valiEtsittava3 As String = "", Optional ByVal valiKorvattava3 As String = "", Optional ByVal valiEtsittava4 As String = "", Optional ByVal valiKorvattava4 As String = "") As String

      Dim vStartKohta As Integer
      Dim vmyTempLeft As String
      Dim vmyTempRight As String
      Dim vValiUppercase As Boolean = True
      Dim vEtsittavaUC, vCheckStringUC As String
      Dim vTempEndResult_BeforeUpper As String

      Dim vTempEndResult As String
      vTempEndResult = valiTeksti

      'Lainausmerkkien "" sis‰ll‰ olevat kohdat ohitetaan.
      'Vertailu tehd‰‰n isoilla kirjaimilla

      If vValiUppercase Then
        vEtsittavaUC = UCase(valiEtsittava1)
        vCheckStringUC = UCase(vTempEndResult)
        vTempEndResult_BeforeUpper = vTempEndResult
      Else
        vEtsittavaUC = valiEtsittava1
        vCheckStringUC = vTempEndResult
        vTempEndResult_BeforeUpper = vTempEndResult
      End If

      vStartKohta = 1
      Do While Not InStr(vStartKohta, vCheckStringUC, vEtsittavaUC) = 0

        vStartKohta = InStr(vStartKohta, vCheckStringUC, vEtsittavaUC)

        If Not SBWebYle.SQLOnkoLainausMerkkiPaalla(vCheckStringUC, vStartKohta) Then

          vmyTempLeft = Left(vTempEndResult_BeforeUpper, vStartKohta - 1) & valiKorvattava1 'kasellyt tekstit talteen
          ' Right keeps the characters after the match. Len(vTempEndResult) still equals the
          ' length of the BeforeUpper copy here, so for "xIIF(a" with a match at 2 it keeps 6 - 2
          ' - 4 + 1 = 1 character, "a".
          vmyTempRight = Right(vTempEndResult_BeforeUpper, Len(vTempEndResult) - vStartKohta - Len(valiEtsittava1) + 1)
          vTempEndResult = vmyTempLeft & vmyTempRight

          vStartKohta = vStartKohta + Len(valiKorvattava1)

          If Len(Trim(valiEtsittava2)) <> 0 Then
            vTempEndResult = SQLVaihdaMerkkiSulkujenUlkopuolinen(vTempEndResult, valiEtsittava2, valiKorvattava2, vStartKohta)
          End If
          If Len(Trim(valiEtsittava3)) <> 0 Then
            vTempEndResult = SQLVaihdaMerkkiSulkujenUlkopuolinen(vTempEndResult, valiEtsittava3, valiKorvattava3, vStartKohta)
          End If
          If Len(valiEtsittava4) <> 0 Then
            vTempEndResult = SQLVaihdaMerkkiSulkujenUlkopuolinen(vTempEndResult, valiEtsittava4, valiKorvattava4, vStartKohta)
          End If

          ' Positions found in the uppercase copy index straight into the working text, so both
          ' are refreshed after every change in length.
          If vValiUppercase Then
            vCheckStringUC = UCase(vTempEndResult)
          Else
            vCheckStringUC = vTempEndResult
          End If
          vTempEndResult_BeforeUpper = vTempEndResult
        Else
          vStartKohta = vStartKohta + 1
        End If

      Loop

      SQLVaihdaKomentoSarja = vTempEndResult

    End Function

#End Region

#Region "Access NZ Kohdista test"

    ''' <summary>
    ''' Rewrites FORMATN(x) as IIF(x Is Null,0,x) for Access. For "FORMATN(a)" the closing bracket
    ''' is at 10 and the argument is position 9, so the result is "IIF(A Is Null,0,a)". The copy
    ''' before "Is Null" comes from the uppercased text, while the trailing argument keeps its
    ''' original casing.
    ''' </summary>
    Public Function SQLAccessFormatNKonvertointi(ByVal vLause As String) As String
      Dim vTempEndResult As String
      Dim vEtsittavaUC, vCheckStringUC As String
      vTempEndResult = vLause

      Dim vStartKohta As Integer
      Dim vTempNullableSisalto As String
      Const vKomento As String = "FORMATN("
      Dim vTempCheckString As String
      vEtsittavaUC = vKomento
      vCheckStringUC = UCase(vTempEndResult)
      Dim vLoppuKohta As Integer
      Dim vmyTempLeft As String
      Dim vmyTempRight As String

      vTempCheckString = vTempEndResult
      vStartKohta = 1
      Do While Not InStr(vStartKohta, vCheckStringUC, vEtsittavaUC) = 0

        vStartKohta = InStr(vStartKohta, vCheckStringUC, vEtsittavaUC)

        If Not SBWebYle.SQLOnkoLainausMerkkiPaalla(vCheckStringUC, vStartKohta) Then
          ' Starts from the first ")" after the opening and moves to later ones until the span
          ' from the FORMATN start through that ")" is balanced. This finds the bracket matching
          ' the FORMATN "(" even when the argument contains calls.
          vLoppuKohta = InStr(vStartKohta + Len(vKomento), vCheckStringUC, ")")

          Do Until SQLOnkoSamanSulkuRajauksenSisalla(vCheckStringUC, vStartKohta, vLoppuKohta + 1)
            vLoppuKohta = InStr(vLoppuKohta + 1, vCheckStringUC, ")") 'Etsit‰‰n loppusulku
          Loop

          'Pilkotaan clausi kahtia
          vTempNullableSisalto = Mid(vCheckStringUC, vStartKohta + Len(vKomento), vLoppuKohta - (vStartKohta + Len(vKomento)))
          vmyTempLeft = Left(vTempCheckString, vStartKohta - 1) & "IIF(" & vTempNullableSisalto & " Is Null,0," 'kasellyt tekstit talteen
          ' The right part begins at the argument, so the original "x)" closes the new IIF.
          vmyTempRight = Right(vTempCheckString, Len(vTempEndResult) - vStartKohta - Len(vKomento) + 1)

          'yhdistetään yhdeksi FORMATN kasitellyksi ja cutatuksi kentaksi
          vTempEndResult = vmyTempLeft & vmyTempRight

          vStartKohta = vStartKohta + Len("IIF")   'UNSAFE LOOP!

          vCheckStringUC = UCase(vTempEndResult)
          vTempCheckString = vTempEndResult

        Else

          vStartKohta = vStartKohta + 1

        End If

      Loop

      SQLAccessFormatNKonvertointi = vTempEndResult

    End Function

    ''' <summary>
    ''' Rewrites an Access UPDATE with INNER JOIN for SQL Server as UPDATE table SET ... FROM joins
    ''' WHERE .... For "UPDATE A INNER JOIN B ON A.id=B.id SET A.x=B.y WHERE A.z=1", it extracts
    ''' vFrom "A INNER JOIN B ON A.id=B.id", vSelect "SET A.x=B.y", vWhere "WHERE A.z=1" and vTable
    ''' "A". These pieces are then chained through YLEYhdistaMJ with the separators shown.
    ''' </summary>
    Private Function DBMuunnaUPDATELauseADOMuotoon(ByVal vSQL As String, ByVal vTietokannanTyyppi As SBWebDbSettings.pnuADOTietokannanTyyppi) As String
      '===============================================================================
      'Muuntaa DBDAO:n MSACCESS UPDATE-kyselyt muotoon, jota MSSQL Server tukee.
      '===============================================================================

      Dim vIRKohta, vFromKohta As Integer
      Dim vWhereKohta As Integer
      Dim vSelect, vWhere As String
      Dim vFrom As String
      Dim vTable As String
      Dim vPos As Integer
      Dim vLen As Integer

      ' The join search is case-sensitive, so only an uppercase " INNER JOIN " triggers the
      ' rewrite; other statements pass through unchanged.
      vIRKohta = InStr(1, vSQL, " INNER JOIN ")
      If vIRKohta > 0 Then
        Select Case vTietokannanTyyppi
          Case SBWebDbSettings.pnuADOTietokannanTyyppi.pniMicrosoftSQLServer
            vFromKohta = InStr(1, UCase(vSQL), " SET ")
            ' The rewrite applies only when SET comes after the join. A join appearing after SET,
            ' for example inside a subquery, leaves the statement untouched.
            If vFromKohta > vIRKohta Then
              vIRKohta = InStr(vIRKohta, UCase(vSQL), " SET ")
              ' Position 8 is the first character after "UPDATE ", so vFrom covers the table and
              ' its joins up to SET.
              vFrom = Trim(Mid(vSQL, 8, vIRKohta - 8))
              vWhereKohta = InStr(vIRKohta, UCase(vSQL), " WHERE ")
              vSelect = Trim(Mid(vSQL, vIRKohta, vWhereKohta - vIRKohta))
              vWhere = Trim(Mid(vSQL, vWhereKohta))
              ' vLen points just past "SET". The target table is the text up to the first "=", cut
              ' at its first ".", so "A.x" yields "A".
              vLen = vIRKohta + 4
              vPos = InStr(vLen, vSQL, "=")
              vTable = Trim(Mid(vSQL, vLen, vPos - vLen))
              vPos = InStr(1, vTable, ".")
              If vPos > 0 Then
                vTable = Trim(Mid(vTable, 1, vPos - 1))
              End If
              DBMuunnaUPDATELauseADOMuotoon = "UPDATE"
              DBMuunnaUPDATELauseADOMuotoon = SBWebYle.YLEYhdistaMJ(DBMuunnaUPDATELauseADOMuotoon, vTable, " ")
              DBMuunnaUPDATELauseADOMuotoon = SBWebYle.YLEYhdistaMJ(DBMuunnaUPDATELauseADOMuotoon, vSelect, " ")
              DBMuunnaUPDATELauseADOMuotoon = SBWebYle.YLEYhdistaMJ(DBMuunnaUPDATELauseADOMuotoon, vFrom, " FROM ")
              DBMuunnaUPDATELauseADOMuotoon = SBWebYle.YLEYhdistaMJ(DBMuunnaUPDATELauseADOMuotoon, vWhere, " ")
            Else
              Return vSQL
            End If
          Case Else
            DBMuunnaUPDATELauseADOMuotoon = vSQL
        End Select
      Else
        DBMuunnaUPDATELauseADOMuotoon = vSQL
      End If
    End Function

    ''' <summary>
    ''' Replaces only the first valiEtsittava from vAloitetaan onward that lies outside quotes and
    ''' at the same parenthesis level as vAloitetaan, then stops. For " CASE WHEN f(a,b)&gt;1,2,3)"
    ''' searched for "," from 12, the comma inside f(...) is skipped because the span before it is
    ''' unbalanced, and the comma after "&gt;1" is replaced.
    ''' </summary>
    Public Function SQLVaihdaMerkkiSulkujenUlkopuolinen(ByVal valiTeksti As String, ByVal valiEtsittava As String, ByVal valiKorvattava As String, ByVal vAloitetaan As Integer) As String

      Dim vStartKohta As Integer
      Dim vmyTempLeft As String
      Dim vmyTempRight As String
      Dim vValiUppercase As Boolean = True
      Dim vEtsittavaUC, vCheckStringUC As String
      Dim vTempEndResult_BeforeUpper As String

      Dim vTempEndResult As String
      vTempEndResult = valiTeksti

      'Lainausmerkkien "" sis‰ll‰ olevat kohdat ohitetaan.
      'Vertailu tehd‰‰n isoilla kirjaimilla

      If vValiUppercase Then
        vEtsittavaUC = UCase(valiEtsittava)
        vCheckStringUC = UCase(vTempEndResult)
        vTempEndResult_BeforeUpper = vTempEndResult
      Else
        vEtsittavaUC = valiEtsittava
        vCheckStringUC = vTempEndResult
        vTempEndResult_BeforeUpper = vTempEndResult
      End If

      vStartKohta = vAloitetaan
      Do While Not InStr(vStartKohta, vCheckStringUC, vEtsittavaUC) = 0

        vStartKohta = InStr(vStartKohta, vCheckStringUC, vEtsittavaUC)
        If Not SBWebYle.SQLOnkoLainausMerkkiPaalla(vCheckStringUC, vStartKohta) Then
          If SQLOnkoSamanSulkuRajauksenSisalla(vCheckStringUC, vAloitetaan, vStartKohta) Then
            vmyTempLeft = Left(vTempEndResult_BeforeUpper, vStartKohta - 1) & valiKorvattava 'kasellyt tekstit talteen
            vmyTempRight = Right(vTempEndResult_BeforeUpper, Len(vTempEndResult) - vStartKohta - Len(valiEtsittava) + 1)
            vTempEndResult = vmyTempLeft & vmyTempRight

            vStartKohta = vStartKohta + Len(valiKorvattava)

            vTempEndResult_BeforeUpper = vTempEndResult
            If vValiUppercase Then
              vCheckStringUC = UCase(vTempEndResult)
            Else
              vCheckStringUC = vTempEndResult
            End If
            Exit Do
          Else
            vStartKohta = vStartKohta + 1
          End If

        Else
          vStartKohta = vStartKohta + 1
        End If

      Loop

      SQLVaihdaMerkkiSulkujenUlkopuolinen = vTempEndResult

    End Function

    ''' <summary>
    ''' Maps the numeric database type to the name used inside SB_SRVC blocks: 0 gives "ACCESS" and
    ''' 1 gives "SQLSERVER". Any other value gives an empty string, so any block that names a type
    ''' is dropped.
    ''' </summary>
    Public Function SQLPalautaTKTyypinNumeroTekstina(ByVal vTietoKantaTyyppi As Integer) As String
      SQLPalautaTKTyypinNumeroTekstina = ""
      Select Case vTietoKantaTyyppi
        Case 0
          SQLPalautaTKTyypinNumeroTekstina = "ACCESS"
        Case 1
          SQLPalautaTKTyypinNumeroTekstina = "SQLSERVER"
      End Select
    End Function

    ''' <summary>
    ''' Returns the absolute position of the first ")" that brings the count below zero, that is,
    ''' the bracket closing a "(" opened before the scan, or -1 if there is none. The scan begins
    ''' one character after vAloitusSulkuSijainti, so the character at that position is not
    ''' examined. Quoted characters are ignored.
    ''' </summary>
    Public Function SQLPalautaLopetusSulku(ByVal vTeksti As String, ByVal vAloitusSulkuSijainti As Integer) As Integer

      Dim valiRetVal As Integer
      Dim vCurrentOpenBrackets As Integer
      Dim vMaxTempRight As Integer
      Dim i As Integer
      Dim vChar As String
      vCurrentOpenBrackets = 0
      vMaxTempRight = Len(vTeksti)
      valiRetVal = -1
      For i = vAloitusSulkuSijainti + 1 To vMaxTempRight
        vChar = Mid(vTeksti, i, 1)
        If Not SBWebYle.SQLOnkoLainausMerkkiPaalla(vTeksti, i) Then
          Select Case vChar
            Case "("
              vCurrentOpenBrackets = vCurrentOpenBrackets + 1
            Case ")"
              vCurrentOpenBrackets = vCurrentOpenBrackets - 1
              If vCurrentOpenBrackets = -1 Then
                valiRetVal = i
                Exit For
              End If
          End Select
        End If
      Next i
      SQLPalautaLopetusSulku = valiRetVal
    End Function

#End Region

    ''' <summary>
    ''' Strips Access-only column syntax between DELETE and FROM. With the SQL Server type, "DELETE
    ''' T.* FROM T WHERE ..." has ".*" removed from " T.*", giving "DELETE T FROM T WHERE ...". For
    ''' any type, "DELETE * FROM T" becomes "DELETE FROM T". Statements without " FROM " are
    ''' returned unchanged.
    ''' </summary>
    Private Function DBMuunnaDELETELauseADOMuotoon(ByVal vSQL As String, ByVal vTietokannanTyyppi As SBWebDbSettings.pnuADOTietokannanTyyppi) As String
      '===============================================================================
      'Muuntaa DBDAO:n MSACCESS DELETE-kyselyt muotoon, jota MSSQL Server tukee.
      '===============================================================================
      Dim vPos As Integer
      Dim vTmp As String

      vPos = InStr(1, UCase(vSQL), " FROM ")
      If vPos = 0 Then Return vSQL
      ' Position 7 is the character right after "DELETE", so vTmp is everything up to the space
      ' before FROM.
      vTmp = Mid(vSQL, 7, vPos - 7)
      If InStr(vTmp, ".") <> 0 Then
        Select Case vTietokannanTyyppi
          Case SBWebDbSettings.pnuADOTietokannanTyyppi.pniMicrosoftSQLServer
            vTmp = SBWebYle.VaihdaMerkit(vTmp, ".*", "", True) 'koska delete .* on SQLServerissa virhe
            DBMuunnaDELETELauseADOMuotoon = "DELETE" & vTmp & Mid(vSQL, vPos)
          Case Else
            DBMuunnaDELETELauseADOMuotoon = vSQL
        End Select
      ElseIf LTrim(RTrim(vTmp)) = "*" Then
        DBMuunnaDELETELauseADOMuotoon = "DELETE" & Mid(vSQL, vPos)
      Else
        DBMuunnaDELETELauseADOMuotoon = vSQL
      End If
    End Function

#End Region

#End Region


    ''' <summary>
    ''' Returns the largest value of valiKentta itself, not MAX + 1 as GetMaxID does. It gives 0 for
    ''' an empty table, a NULL or blank maximum, or a failed query. With VariantType.Char the column
    ''' is treated as text, and after DBDAOSQLToADO the query reads "SELECT MAX(CONVERT(Int,f)) ...
    ''' WHERE ISNUMERIC(f) = 1". It runs on the shared connection, which it opens and closes itself.
    ''' </summary>
    Public Function DBPalautaSuurinArvoIDTaulusta(ByVal valiTaulu As String, _
                                              ByVal valiKentta As String, _
                                              Optional ByVal vType As Object = VariantType.Integer) As Integer


      'Lyhennetty numeron haku
      Dim vLoRead As SqlDataReader
      Dim vRetVal As Integer
      Dim vSQLCoord As String

      If vType = VariantType.Char Then
        vSQLCoord = "SELECT MAX(CLNG(" + valiKentta + ")) AS NUMERO FROM " + valiTaulu + " WHERE IsNumeric(" + valiKentta + ")"
        vSQLCoord = DBDAOSQLToADO(vSQLCoord, SBWebDbSettings.pnuADOTietokannanTyyppi.pniMicrosoftSQLServer)
      Else
        vSQLCoord = "SELECT MAX(" + valiKentta + ") AS NUMERO FROM " + valiTaulu
      End If

      Me.OpenConnection()      'Avaa tietokanta yhteys
      ' FillDataReader returns Nothing after a recorded SqlException, which leads to 0 below.
      vLoRead = Me.FillDataReader(vSQLCoord)

      If Not IsNothing(vLoRead) Then
        If vLoRead.Read Then
          ' The query names the column NUMERO. The reader's name lookup falls back to a
          ' case-insensitive match, so "Numero" finds it.
          If Not IsDBNull(vLoRead("Numero")) AndAlso Len(Trim(vLoRead("Numero"))) <> 0 Then
            vRetVal = CInt(vLoRead("Numero"))
          Else
            vRetVal = 0
          End If
        Else
          vRetVal = 0
        End If
        vLoRead.Close()
      Else
        vRetVal = 0
      End If

      Me.CloseConnection()
      DBPalautaSuurinArvoIDTaulusta = vRetVal

    End Function

  End Class
End Namespace
