' Provides the same IBaseDataAccess operations over OLE DB: DataSet queries and saves,
' non-queries, scalars, readers, parameters and transactions. One OleDbConnection belongs to the
' instance; each method opens it only when it is Closed and never closes it, so it stays open
' until Disconnetti. The execute methods cast every incoming parameter to OleDbParameter, so
' callers create them through OttieniParametro. A transaction from OttieniTransazione is passed
' back into the overloads that take one, so those commands run inside it.
Imports System.Data.OleDb
Public Class OleDbDataAccess

    Implements IBaseDataAccess

    ''' <summary>
    ''' The single connection all members share; it opens on first use and stays open afterwards.
    ''' </summary>
    Private conn As New OleDbConnection
    Public Sub New(ByVal ConnectionString As String)
        MyBase.New()

        ' The connection string is applied to the connection only here; assigning sConn afterwards
        ' changes just the stored value.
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
    ''' The state check makes a call on an already closed connection a no-op.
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
            ' For instance, data source srv and database blog yield "srv\blog"; reading the
            ' property also leaves the connection open.
            ret = String.Format("{0}\{1}", conn.DataSource, conn.Database)
            Return ret

        End Get
    End Property

    ''' <summary>
    ''' Turns a failed Open into False plus the exception in ErrEx; a connection in any state other
    ''' than Closed is reported as connected without being touched.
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
        End Try

        Return Connesso
    End Function

    ''' <summary>
    ''' Overloads without a transaction or custom SQL forward to the full version with Nothing and
    ''' empty strings, so all three commands come from the builder.
    ''' </summary>
    Public Function SalvaDataset(ByVal sSQL As String, ByVal ds As DataSet, ByRef ErrEx As Exception) As Boolean Implements BlogXmlViewer.IBaseDataAccess.SalvaDataset
        Return SalvaDataset(Nothing, sSQL, ds, ErrEx)
    End Function

    Public Function SalvaDataset(ByVal sSQL As String, ByVal ds As DataSet, ByRef ErrEx As Exception, ByVal UpdateSQL As String, ByVal InsertSQL As String, ByVal DeleteSQL As String) As Boolean Implements BlogXmlViewer.IBaseDataAccess.SalvaDataset
        Return SalvaDataset(Nothing, sSQL, ds, ErrEx, UpdateSQL, InsertSQL, DeleteSQL)
    End Function

    Public Function SalvaDataset(ByVal Transazione As IDbTransaction, ByVal sSQL As String, ByVal ds As DataSet, ByRef ErrEx As Exception) As Boolean Implements IBaseDataAccess.SalvaDataset
        Return SalvaDataset(Transazione, sSQL, ds, ErrEx, String.Empty, String.Empty, String.Empty)
    End Function


    ''' <summary>
    ''' Saves the changes of the first DataTable in ds through an adapter whose select is sSQL,
    ''' returning True on success and False with ErrEx set on any error. The three custom SQL
    ''' strings are trimmed, so they must not be Nothing.
    ''' </summary>
    Public Function SalvaDataset(ByVal Transazione As System.Data.IDbTransaction, ByVal sSQL As String, ByVal ds As DataSet, ByRef ErrEx As Exception, ByVal UpdateSQL As String, ByVal InsertSQL As String, ByVal DeleteSQL As String) As Boolean Implements BlogXmlViewer.IBaseDataAccess.SalvaDataset
        ErrEx = Nothing
        Dim cmd As New OleDb.OleDbCommand(sSQL, conn)
        Dim da As New OleDbDataAdapter(cmd)
        Dim RetOk As Boolean = True
        Try

            cmd.Connection = conn
            cmd.CommandType = CommandType.Text
            cmd.CommandText = sSQL
            'se la transazione č passata dall'esterno
            If Not Transazione Is Nothing Then
                ' An outside transaction moves the command onto its connection, and the custom
                ' commands created below inherit that transaction.
                cmd.Transaction = CType(Transazione, OleDb.OleDbTransaction)
                cmd.Connection = CType(Transazione.Connection, OleDb.OleDbConnection)
            End If

            ' The command builder generates update, insert and delete statements from the select;
            ' any non-blank custom string takes the place of the generated one, without
            ' parameters.
            Dim cmdBuild As New OleDbCommandBuilder(da)
            If UpdateSQL.Trim.Length = 0 Then

                da.UpdateCommand = cmdBuild.GetUpdateCommand
            Else
                da.UpdateCommand = New OleDb.OleDbCommand(UpdateSQL, cmd.Connection, cmd.Transaction)
            End If

            'effettua l'insert
            If InsertSQL.Trim.Length = 0 Then
                da.InsertCommand = cmdBuild.GetInsertCommand
            Else
                da.InsertCommand = New OleDb.OleDbCommand(InsertSQL, cmd.Connection, cmd.Transaction)
            End If

            'effettua la delete
            If DeleteSQL.Trim.Length = 0 Then
                da.DeleteCommand = cmdBuild.GetDeleteCommand
            Else
                da.DeleteCommand = New OleDb.OleDbCommand(DeleteSQL, cmd.Connection, cmd.Transaction)
            End If

            If Me.conn.State = ConnectionState.Closed Then
                Me.conn.Open()
            End If

            ' Update is given only the first table and its name, so a DataSet without tables fails
            ' here and is reported through ErrEx.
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


    Public Function OttieniDataSet(ByVal sSQL As String, ByVal FillSchema As Boolean, ByVal ParamArray params() As System.Data.IDataParameter) As DataSet Implements IBaseDataAccess.OttieniDataSet

        Return OttieniDataSet(sSQL, FillSchema, CommandType.Text, params)

    End Function

    Public Function OttieniDataSet(ByVal sSQL As String, ByVal FillSchema As Boolean, ByVal cmdType As CommandType, ByVal ParamArray params() As System.Data.IDataParameter) As DataSet Implements BlogXmlViewer.IBaseDataAccess.OttieniDataSet

        Dim cmd As New OleDbCommand(sSQL, conn)
        Dim da As New OleDbDataAdapter(cmd)
        Dim ds As New DataSet

        Try

            cmd.Connection = conn
            cmd.CommandType = cmdType
            cmd.CommandText = sSQL

            'legge i parametri della funzione
            If Not params Is Nothing Then
                ' Parameters that are not OleDbParameter make the cast throw; with no values
                ' passed the array is empty and nothing is added.
                For Each p As OleDbParameter In params
                    cmd.Parameters.Add(p)
                Next
            End If

            If Me.conn.State = ConnectionState.Closed Then
                Me.conn.Open()
            End If

            ' Data is loaded before FillSchema adds key and constraint information to the same
            ' tables; errors are rethrown to the caller.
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
    ''' Default overloads: no transaction and CommandType.Text, forwarding to the full version.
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


    Public Function EseguiNonQuery(ByVal Transazione As IDbTransaction, ByVal sSQL As String, ByVal cmdType As CommandType, ByVal ParamArray params() As System.Data.IDataParameter) As Integer Implements BlogXmlViewer.IBaseDataAccess.EseguiNonQuery

        Dim cmd As New OleDbCommand(sSQL, conn)
        Dim RecordAff As Integer = 0
        Try

            cmd.Connection = conn
            cmd.CommandType = cmdType
            cmd.CommandText = sSQL

            'passa ad eseguire la transazione passata dall'esterno se specificata
            If Not Transazione Is Nothing Then
                cmd.Transaction = CType(Transazione, OleDb.OleDbTransaction)
                cmd.Connection = CType(Transazione.Connection, OleDb.OleDbConnection)
            End If

            'legge i parametri della funzione
            If Not params Is Nothing Then
                For Each p As OleDbParameter In params
                    cmd.Parameters.Add(p)
                Next
            End If

            If Me.conn.State = ConnectionState.Closed Then
                Me.conn.Open()
            End If

            ' The result is the number of rows the statement affected; failures propagate to the
            ' caller.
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
    Public Function EseguiScalar(ByVal sSQL As String, ByVal cmdType As CommandType, ByVal ParamArray params() As System.Data.IDataParameter) As Object Implements BlogXmlViewer.IBaseDataAccess.EseguiScalar

        Dim ret As Object = Nothing
        Dim cmd As New OleDbCommand(sSQL, conn)
        Try

            cmd.Connection = conn
            cmd.CommandType = cmdType
            cmd.CommandText = sSQL

            'legge i parametri della funzione
            If Not params Is Nothing Then
                For Each p As OleDbParameter In params
                    cmd.Parameters.Add(p)
                Next
            End If

            If Me.conn.State = ConnectionState.Closed Then
                Me.conn.Open()
            End If

            ' Yields the first column of the first row, or Nothing if the query returns no rows.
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
    Public Function EseguiReader(ByVal sSQL As String, ByVal cmdType As CommandType, ByVal ParamArray params() As System.Data.IDataParameter) As IDataReader Implements BlogXmlViewer.IBaseDataAccess.EseguiReader

        Dim ret As OleDbDataReader = Nothing
        Dim cmd As New OleDbCommand(sSQL, conn)
        Try

            cmd.Connection = conn
            cmd.CommandType = cmdType
            cmd.CommandText = sSQL

            'legge i parametri della funzione
            If Not params Is Nothing Then
                For Each p As OleDbParameter In params
                    cmd.Parameters.Add(p)
                Next
            End If

            If Me.conn.State = ConnectionState.Closed Then
                Me.conn.Open()
            End If

            ' The returned reader depends on the shared connection, which remains open; the caller
            ' finishes reading and closes the connection with Disconnetti.
            ret = cmd.ExecuteReader()
        Catch ex As Exception
            Throw ex
        Finally
            cmd.Dispose()
        End Try

        Return ret

    End Function


    Public Function OttieniParametro(ByVal Nome As String, ByVal Valore As Object) As System.Data.IDataParameter Implements BlogXmlViewer.IBaseDataAccess.OttieniParametro
        ' With CommandType.Text, OLE DB binds parameters by position, so their order must match
        ' the ? markers in the SQL.
        Dim p As New OleDbParameter(Nome, Valore)
        Return p
    End Function

    ''' <summary>
    ''' Opens the connection if it is closed and starts a transaction on it; the caller owns the
    ''' commit or rollback and hands the transaction to the overloads that accept one.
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
