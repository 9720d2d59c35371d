' Implements the IBaseDataAccess operations over ODBC: filling DataSets, running non-queries,
' scalars and readers, saving DataSet changes, and handing out parameters and transactions. Every
' method works on one OdbcConnection owned by the instance, opens it only when it is Closed and
' leaves it open, so it lives until Disconnetti closes it. Parameters that reach the execute
' methods are cast to OdbcParameter, which is why callers get them from OttieniParametro.
' Transactions come from OttieniTransazione and are passed back into the overloads that accept
' one.
Imports System.Data.Odbc
Public Class OdbcDataAccess

    Implements IBaseDataAccess

    ''' <summary>
    ''' Shared by every method; it is opened lazily and kept open between calls.
    ''' </summary>
    Private conn As New OdbcConnection
    Public Sub New(ByVal ConnectionString As String)
        MyBase.New()

        ' The string reaches the connection only here; setting sConn later updates the stored text
        ' but not the connection.
        sConn = ConnectionString
        'effettua il set della connectionstring
        conn.ConnectionString = sConn
    End Sub

    Private m_sConn As String
    Public Property sConn() As String
        Get
            Return m_sConn
        End Get
        Set(ByVal Value As String)
            m_sConn = Value
        End Set
    End Property

    ''' <summary>
    ''' Closing only when Open keeps a repeated call harmless.
    ''' </summary>
    Public Sub Disconnetti() Implements BlogXmlViewer.IBaseDataAccess.Disconnetti
        If Me.conn.State = ConnectionState.Open Then
            Me.conn.Close()
        End If
    End Sub

#Region "IbaseDataAccess Members"

    Public ReadOnly Property NomeDataBase() As String Implements BlogXmlViewer.IBaseDataAccess.NomeDataBase
		Get
			Dim ret As String = String.Empty
			If conn.State = ConnectionState.Closed Then
				conn.Open()
			End If
			' Example: a data source srv with database blog gives "srv\blog". Reading the property
			' opens the connection as a side effect.
			ret = String.Format("{0}\{1}", conn.DataSource, conn.Database)
			Return ret

		End Get
	End Property

	''' <summary>
	''' Reports failure through ErrEx and False instead of throwing; only a Closed connection is
	''' opened, and any other state counts as connected.
	''' </summary>
	Public Function VerificaConnessione(ByRef ErrEx As Exception) As Boolean Implements BlogXmlViewer.IBaseDataAccess.VerificaConnessione
        ErrEx = Nothing
        Dim Connesso As Boolean = True
        Try
            If conn.State = ConnectionState.Closed Then
                conn.Open()
            End If

        Catch ex As Exception
            ErrEx = ex
            Connesso = False
        Finally

        End Try

        Return Connesso
    End Function

    ''' <summary>
    ''' The shorter overloads chain to the full one with no transaction and empty custom SQL, which
    ''' lets the command builder generate all three commands.
    ''' </summary>
    Public Function SalvaDataset(ByVal sSQL As String, ByVal ds As DataSet, ByRef ErrEx As Exception) As Boolean Implements BlogXmlViewer.IBaseDataAccess.SalvaDataset

        Return SalvaDataset(Nothing, sSQL, ds, ErrEx)

    End Function

    Public Function SalvaDataset(ByVal sSQL As String, ByVal ds As DataSet, ByRef ErrEx As Exception, ByVal UpdateSQL As String, ByVal InsertSQL As String, ByVal DeleteSQL As String) As Boolean Implements BlogXmlViewer.IBaseDataAccess.SalvaDataset
        Return SalvaDataset(Nothing, sSQL, ds, ErrEx, UpdateSQL, InsertSQL, DeleteSQL)
    End Function

    Public Function SalvaDataset(ByVal Transazione As System.Data.IDbTransaction, ByVal sSQL As String, ByVal ds As DataSet, ByRef ErrEx As Exception) As Boolean Implements IBaseDataAccess.SalvaDataset
        Return SalvaDataset(Transazione, sSQL, ds, ErrEx, String.Empty, String.Empty, String.Empty)
    End Function

    ''' <summary>
    ''' Pushes the pending changes of the first table in ds through a DataAdapter built on the
    ''' select in sSQL. Errors come back in ErrEx with False, never as an exception. UpdateSQL,
    ''' InsertSQL and DeleteSQL must be strings rather than Nothing, because each one is trimmed.
    ''' </summary>
    Public Function SalvaDataset(ByVal Transazione As System.Data.IDbTransaction, ByVal sSQL As String, ByVal ds As DataSet, ByRef ErrEx As Exception, ByVal UpdateSQL As String, ByVal InsertSQL As String, ByVal DeleteSQL As String) As Boolean Implements BlogXmlViewer.IBaseDataAccess.SalvaDataset
        ErrEx = Nothing
        Dim cmd As New Odbc.OdbcCommand(sSQL, conn)
        Dim da As New OdbcDataAdapter(cmd)
        Dim RetOk As Boolean = True
        Try

            cmd.Connection = conn
            cmd.CommandType = CommandType.Text
            cmd.CommandText = sSQL
            'se la transazione č passata dall'esterno
            If Not Transazione Is Nothing Then
                ' With an outside transaction the command runs on that transaction's own
                ' connection, and the custom commands below take the same transaction.
                cmd.Transaction = CType(Transazione, Odbc.OdbcTransaction)
                cmd.Connection = CType(Transazione.Connection, Odbc.OdbcConnection)
            End If

            ' The builder derives update, insert and delete statements from the select in sSQL; a
            ' non-blank custom string replaces the matching one, and no parameters are added to it
            ' here.
            Dim cmdBuild As New OdbcCommandBuilder(da)
            If UpdateSQL.Trim.Length = 0 Then

                da.UpdateCommand = cmdBuild.GetUpdateCommand
            Else
                da.UpdateCommand = New OdbcCommand(UpdateSQL, cmd.Connection, cmd.Transaction)
            End If

            'effettua l'insert
            If InsertSQL.Trim.Length = 0 Then
                da.InsertCommand = cmdBuild.GetInsertCommand
            Else
                da.InsertCommand = New OdbcCommand(InsertSQL, cmd.Connection, cmd.Transaction)
            End If

            'effettua la delete
            If DeleteSQL.Trim.Length = 0 Then
                da.DeleteCommand = cmdBuild.GetDeleteCommand
            Else
                da.DeleteCommand = New OdbcCommand(DeleteSQL, cmd.Connection, cmd.Transaction)
            End If

            If Me.conn.State = ConnectionState.Closed Then
                Me.conn.Open()
            End If

            ' Only ds.Tables(0) is saved, under its own table name, so the DataSet needs at least
            ' one table.
            da.Update(ds, ds.Tables(0).TableName)

        Catch ex As Exception
            ErrEx = ex
            RetOk = False
        Finally
            cmd.Dispose()
            da.Dispose()
        End Try
        Return RetOk
    End Function

    Public Function OttieniDataSet(ByVal sSQL As String, ByVal FillSchema As Boolean, ByVal ParamArray params() As System.Data.IDataParameter) As System.Data.DataSet Implements BlogXmlViewer.IBaseDataAccess.OttieniDataSet

        Return OttieniDataSet(sSQL, FillSchema, CommandType.Text, params)

    End Function

    Public Function OttieniDataSet(ByVal sSQL As String, ByVal FillSchema As Boolean, ByVal cmdType As System.Data.CommandType, ByVal ParamArray params() As System.Data.IDataParameter) As DataSet Implements BlogXmlViewer.IBaseDataAccess.OttieniDataSet

        Dim cmd As New OdbcCommand(sSQL, conn)
        Dim da As New OdbcDataAdapter(cmd)
        Dim ds As New DataSet

        Try

            cmd.Connection = conn
            cmd.CommandType = cmdType
            cmd.CommandText = sSQL

            'legge i parametri della funzione
            If Not params Is Nothing Then
                ' Each parameter must be an OdbcParameter or the cast throws; a ParamArray called
                ' with no values arrives as an empty array, so the loop adds nothing.
                For Each p As OdbcParameter In params
                    cmd.Parameters.Add(p)
                Next
            End If

            If Me.conn.State = ConnectionState.Closed Then
                Me.conn.Open()
            End If

            ' Fill runs first, then FillSchema adds schema details such as keys to the tables it
            ' created; any error goes to the caller.
            da.Fill(ds)
            If FillSchema Then

                da.FillSchema(ds, SchemaType.Mapped)

            End If
        Catch ex As Exception

            Throw ex
        Finally
            cmd.Dispose()
            da.Dispose()
        End Try

        Return ds

    End Function

    ''' <summary>
    ''' These overloads supply the defaults, no transaction and CommandType.Text, and forward to the
    ''' full version.
    ''' </summary>
    Public Function EseguiNonQuery(ByVal sSQL As String, ByVal ParamArray params() As System.Data.IDataParameter) As Integer Implements BlogXmlViewer.IBaseDataAccess.EseguiNonQuery
        Return EseguiNonQuery(Nothing, sSQL, params)
    End Function
    Public Function EseguiNonQuery(ByVal sSQL As String, ByVal cmdType As System.Data.CommandType, ByVal ParamArray params() As System.Data.IDataParameter) As Integer Implements BlogXmlViewer.IBaseDataAccess.EseguiNonQuery
        Return EseguiNonQuery(Nothing, sSQL, cmdType, params)
    End Function

    Public Function EseguiNonQuery(ByVal Transazione As System.Data.IDbTransaction, ByVal sSQL As String, ByVal ParamArray params() As System.Data.IDataParameter) As Integer Implements BlogXmlViewer.IBaseDataAccess.EseguiNonQuery
        Return EseguiNonQuery(Transazione, sSQL, CommandType.Text, params)
    End Function


    Public Function EseguiNonQuery(ByVal Transazione As IDbTransaction, ByVal sSQL As String, ByVal cmdType As System.Data.CommandType, ByVal ParamArray params() As System.Data.IDataParameter) As Integer Implements BlogXmlViewer.IBaseDataAccess.EseguiNonQuery
        Dim cmd As New OdbcCommand(sSQL, conn)
        Dim RecordAff As Integer = 0
        Try

            cmd.Connection = conn
            cmd.CommandType = cmdType
            cmd.CommandText = sSQL

            'passa ad eseguire la transazione passata dall'esterno se specificata
            If Not Transazione Is Nothing Then
                cmd.Transaction = CType(Transazione, Odbc.OdbcTransaction)
                cmd.Connection = CType(Transazione.Connection, Odbc.OdbcConnection)
            End If

            'legge i parametri della funzione
            If Not params Is Nothing Then
                For Each p As OdbcParameter In params
                    cmd.Parameters.Add(p)
                Next
            End If

            If Me.conn.State = ConnectionState.Closed Then
                Me.conn.Open()
            End If

            ' Returns the count of rows affected; any error is rethrown to the caller.
            RecordAff = cmd.ExecuteNonQuery()

        Catch ex As Exception
            RecordAff = 0
            Throw ex
        Finally
            cmd.Dispose()
        End Try

        Return RecordAff
    End Function
    Public Function EseguiScalar(ByVal sSQL As String, ByVal ParamArray params() As System.Data.IDataParameter) As Object Implements BlogXmlViewer.IBaseDataAccess.EseguiScalar

        Return EseguiScalar(sSQL, CommandType.Text, params)

    End Function


    Public Function EseguiScalar(ByVal sSQL As String, ByVal cmdType As System.Data.CommandType, ByVal ParamArray params() As System.Data.IDataParameter) As Object Implements BlogXmlViewer.IBaseDataAccess.EseguiScalar
        Dim ret As Object = Nothing
        Dim cmd As New OdbcCommand(sSQL, conn)
        Try

            cmd.Connection = conn
            cmd.CommandType = cmdType
            cmd.CommandText = sSQL

            'legge i parametri della funzione
            If Not params Is Nothing Then
                For Each p As OdbcParameter In params
                    cmd.Parameters.Add(p)
                Next
            End If

            If Me.conn.State = ConnectionState.Closed Then
                Me.conn.Open()
            End If

            ' ExecuteScalar gives the first column of the first row, or Nothing when the result
            ' has no rows.
            ret = cmd.ExecuteScalar()

        Catch ex As Exception
            Throw ex
        Finally
            cmd.Dispose()
        End Try

        Return ret
    End Function

    Public Function EseguiReader(ByVal sSQL As String, ByVal ParamArray params() As System.Data.IDataParameter) As IDataReader Implements BlogXmlViewer.IBaseDataAccess.EseguiReader
        Return EseguiReader(sSQL, CommandType.Text, params)
    End Function
    Public Function EseguiReader(ByVal sSQL As String, ByVal cmdType As System.Data.CommandType, ByVal ParamArray params() As System.Data.IDataParameter) As IDataReader Implements BlogXmlViewer.IBaseDataAccess.EseguiReader
        Dim ret As OdbcDataReader = Nothing
        Dim cmd As New OdbcCommand(sSQL, conn)
        Try

            cmd.Connection = conn
            cmd.CommandType = cmdType
            cmd.CommandText = sSQL

            'legge i parametri della funzione
            If Not params Is Nothing Then
                For Each p As OdbcParameter In params
                    cmd.Parameters.Add(p)
                Next
            End If

            If Me.conn.State = ConnectionState.Closed Then
                Me.conn.Open()
            End If

            ' The reader uses the shared connection, which stays open after the command is
            ' disposed; the caller reads from it and later closes the connection with Disconnetti.
            ret = cmd.ExecuteReader()
        Catch ex As Exception
            Throw ex
        Finally
            cmd.Dispose()
        End Try

        Return ret
    End Function


    Public Function OttieniParametro(ByVal Nome As String, ByVal Valore As Object) As System.Data.IDataParameter Implements BlogXmlViewer.IBaseDataAccess.OttieniParametro

        ' ODBC binds parameters by position, so they must be passed in the same order as the ?
        ' markers in the SQL text.
        Dim p As New OdbcParameter(Nome, Valore)
        Return p

    End Function

    ''' <summary>
    ''' Begins a transaction on the shared connection, opening it first if needed; the caller
    ''' commits or rolls it back and passes it to the transactional overloads.
    ''' </summary>
    Public Function OttieniTransazione() As System.Data.IDbTransaction Implements BlogXmlViewer.IBaseDataAccess.OttieniTransazione
        If Me.conn.State = ConnectionState.Closed Then
            Me.conn.Open()
        End If

        Dim t As IDbTransaction = Me.conn.BeginTransaction()

        Return t
    End Function

#End Region
End Class
