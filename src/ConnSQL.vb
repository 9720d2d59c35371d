' Each instance wraps one OLE DB connection, built from the string given to the constructor and
' opened lazily by Connetti. The query methods reuse that connection and Disconnetti is the only
' one that closes it. Esegui and the private EseguiConValore return an open data reader that the
' caller must close. CercaStringa, CercaUltimo, EsisteRecord and EsisteCampo build on them and
' close their own readers. OttieniDataSet fills a DataSet over the shared connection, while
' SalvaDataset writes one back on a separate connection. Option Compare Text makes every = between
' strings here case-insensitive.
Option Compare Text

Imports System.Data.OleDb

''' <summary>
''' IN
''' Conn Sql
''' </summary>
''' <remarks></remarks>
Public Class ConnSQL

    ''' <summary>
    ''' Connetti reads this each time it finds the shared connection closed, and SalvaDataset reads
    ''' it for its own connection, so a new value applies from the next open.
    ''' </summary>
    Public connStr As String
    ''' <summary>
    ''' Once Connetti opens it, it stays open across calls, because closing a reader does not close
    ''' the connection.
    ''' </summary>
    Dim myconnection As New OleDb.OleDbConnection

    ''' <summary>
    ''' Presente Connessione
    ''' </summary>
    ''' <returns></returns>
    Public Function VerificaConnessione() As Boolean
        ' Any state other than Closed reports True without a reconnect attempt.
        VerificaConnessione = True
        Try
            If myconnection.State = ConnectionState.Closed Then
                Connetti()
                ' Connetti shows a failed open instead of throwing, so the state tells.
                VerificaConnessione = myconnection.State = ConnectionState.Open
            End If
        Catch ex As Exception
            VerificaConnessione = False
        End Try

    End Function

    Public Sub New(ByVal conSQL As String)
        ' This only stores the string; nothing connects until a method calls Connetti.
        connStr = conSQL
    End Sub

    ''' <summary>
    ''' Connect a database
    ''' </summary>
    ''' <remarks></remarks>
    Sub Connetti()
        ' The string is assigned only while the connection is closed, since ConnectionString
        ' cannot be changed on an open connection.
        If myconnection.State = ConnectionState.Closed Then
            myconnection.ConnectionString = connStr
            Try
                myconnection.Open()
            Catch ex As Exception
                ' A failed open is shown to the user and swallowed, leaving the state Closed for
                ' callers to inspect.
                MessageBox.Show(ex.Message, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Disconnect a database
    ''' </summary>
    ''' <remarks></remarks>
    Sub Disconnetti()
        ' Closing only when the state is Open makes repeated calls harmless.
        If myconnection.State = ConnectionState.Open Then
            myconnection.Close()

        End If
    End Sub
    ''' <summary>
    ''' IfNull Function
    ''' </summary>
    ''' <param name="valore"></param>
    ''' <param name="valorenull"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IfNull(ByVal valore As Object, Optional ByVal valorenull As String = "") As String

        ' Nothing, DBNull and an empty string all map to the fallback, so IfNull(DBNull.Value,
        ' "0") gives "0", while a string of spaces comes back unchanged.
        If valore Is Nothing OrElse valore Is DBNull.Value OrElse valore.ToString() = String.Empty Then Return valorenull
        Return valore.ToString()
    End Function
    ''' <summary>
    ''' Esegue Sql
    ''' </summary>
    ''' <param name="strsql"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Esegui(ByVal strsql As String) As OleDb.OleDbDataReader

        'Proviamo a connettere il database
        Connetti()

        Try
            'instaziamo un command sql
            Dim sqlcmd As New OleDb.OleDbCommand()
            sqlcmd.Connection = myconnection
            'assegnamo l'istruzione sql da eseguire
            sqlcmd.CommandText = strsql
            'Se trovali carattere select restituiamo un datareader
            If Mid(strsql, 1, InStr(strsql, " ", CompareMethod.Text)) = "select " Then
                Dim risultati As OleDb.OleDbDataReader
                risultati = sqlcmd.ExecuteReader
                ' The returned reader belongs to the caller, who must close it.
                sqlcmd.Dispose()
                Return risultati
            Else
                'altrimenti effettuiamo solo l'aggiornamento
                sqlcmd.ExecuteNonQuery()
                sqlcmd.Dispose()
                ' Nothing here is also what an error returns, so the return value alone cannot
                ' tell success from failure.
                Return Nothing
            End If

        Catch ex As Exception
            'Errore restituiamo null
            MessageBox.Show(ex.Message, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' OLE DB parameters are positional, so valore fills the single ? in strsql and the name "?"
    ''' plays no part.
    ''' </summary>
    Private Function EseguiConValore(ByVal strsql As String, ByVal valore As String) As OleDb.OleDbDataReader
        Connetti()
        Try
            Dim sqlcmd As New OleDb.OleDbCommand(strsql, myconnection)
            sqlcmd.Parameters.AddWithValue("?", valore)
            Dim risultati As OleDb.OleDbDataReader = sqlcmd.ExecuteReader
            sqlcmd.Dispose()
            Return risultati
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Errors are not caught here and reach the caller. Because the connection is normally already
    ''' open, Fill leaves it open afterwards.
    ''' </summary>
    Public Function OttieniDataSet(ByVal tabella As String, ByVal strsql As String) As DataSet
        Connetti()
        'Definiamo il comando...
        Dim oCommand As New OleDb.OleDbCommand(strsql, myconnection)
        'Definiamo l'adapter
        Dim oAdapter As New OleDb.OleDbDataAdapter(oCommand)
        'Definiamo il dataset
        Dim oDs As New DataSet
        ' Rows land in a table named after tabella inside a fresh DataSet.
        oAdapter.Fill(oDs, tabella)

        'Distruggiamo oggetti
        oCommand.Dispose()

        'Restituiamo il dataset
        Return oDs
    End Function

    Public Function OttieniDataSet(strsql As String) As DataSet
        Connetti()
        Dim oCommand As New OleDb.OleDbCommand(strsql, myconnection)
        Dim oAdapter As New OleDb.OleDbDataAdapter(oCommand)

        Dim oDs As New DataSet()

        ' Without a table name, the filled table gets the default name Table.
        oAdapter.Fill(oDs)
        ' DataReader is closed by DataAdapter.Fill...
        oCommand.Dispose()

        Return oDs
    End Function

    ''' <summary>
    ''' Cerca Stringa
    ''' </summary>
    ''' <param name="tabella"></param>
    ''' <param name="campo"></param>
    ''' <param name="indice"></param>
    ''' <param name="codice"></param>
    ''' <param name="comma"></param>
    ''' <param name="isnumber"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CercaStringa(tabella As String, campo As String, indice As String, codice As String, Optional comma As String = "", Optional isnumber As Boolean = False) As String
        Dim tmpVal As String = String.Empty
        ' campo, tabella and indice become part of the SQL text, while codice is bound to the ?
        ' placeholder.
        Dim sql As String = "select " & campo & " from " & tabella & " where " & indice & " = ?"
        Dim risp As OleDb.OleDbDataReader
        risp = EseguiConValore(sql, codice)
        ' Only the first row is read. With no row or a failed query, text lookups give "" and
        ' numeric ones give "0". Text is trimmed and numbers are not.
        If risp IsNot Nothing AndAlso risp.HasRows Then
            risp.Read()
            If Not isnumber Then
                tmpVal = Trim(IfNull(risp(campo), ""))
            Else
                tmpVal = IfNull(risp(campo), "0")
            End If

        Else
            If Not isnumber Then
                tmpVal = ""
            Else
                tmpVal = "0"
            End If
        End If
        risp?.Close()
        Return tmpVal
    End Function

    ''' <summary>
    ''' Cerca Ultimo numero
    ''' </summary>
    ''' <param name="tabella"></param>
    ''' <param name="campo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CercaUltimo(tabella As String, campo As String) As Integer
        Dim tmpVal As Integer = 0
        ' TOP 1 with descending order returns the largest value, so values 3, 7 and 5 give 7. An
        ' empty table leaves tmpVal at 0.
        Dim sql As String = "select top 1 " & campo & " from " & tabella & " order by " & campo & " desc"
        Dim risp As OleDb.OleDbDataReader
        risp = Esegui(sql)
        If risp IsNot Nothing AndAlso risp.HasRows Then
            risp.Read()
            ' The text is converted to Integer on assignment, so a null or non-numeric value
            ' throws here.
            tmpVal = risp(campo).ToString
        End If
        risp?.Close()
        Return tmpVal
    End Function

    ''' <summary>
    ''' Esiste un record con la chiave
    ''' </summary>
    ''' <param name="campo"></param>
    ''' <param name="tabella"></param>
    ''' <param name="where"></param>
    ''' <param name="chiave"></param>
    ''' <param name="comma"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EsisteRecord(campo As String, tabella As String, where As String, chiave As String, comma As String) As Boolean
        ' HasRows alone decides the result, so any matching row counts even when campo is null.
        Dim sql As String = "select " & campo & " from " & tabella & " where " & where & " = ?"
        ' If the query fails, risp is Nothing, the Using block skips disposal and the function
        ' returns False, the default value of its Boolean result.
        Using risp = EseguiConValore(sql, chiave)
            If risp IsNot Nothing AndAlso risp.HasRows Then
                EsisteRecord = True
            End If
            risp?.Close()
        End Using
    End Function

    ''' <summary>
    ''' Esiste un campo
    ''' </summary>
    ''' <param name="campo"></param>
    ''' <param name="tabella"></param>
    ''' <param name="id"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EsisteCampo(campo As String, tabella As String, id As Long) As Boolean
        EsisteCampo = False
        ' id is a Long, so only digits are appended, and the table must have an ID column.
        Dim sql As String = "select " & campo & " from " & tabella & " where ID = " & id
        Using risp = Esegui(sql)
            If risp IsNot Nothing AndAlso risp.HasRows Then
                risp.Read()
                ' A value of "0", or an empty one, which is how a null prints, gives False.
                If risp(campo).ToString <> "0" And risp(campo).ToString <> "" Then
                    EsisteCampo = True
                End If
            End If
            risp?.Close()
        End Using
    End Function


    Public Function SalvaDataset(ByVal sSQL As String, ByVal ds As DataSet, ByRef ErrEx As Exception) As Boolean
        ' Empty strings make the command builder supply every update command.
        Return SalvaDataset(sSQL, ds, ErrEx, String.Empty, String.Empty, String.Empty)
    End Function

    Public Function SalvaDataset(ByVal sSQL As String, ByVal ds As DataSet, ByRef ErrEx As Exception, ByVal UpdateSQL As String, ByVal InsertSQL As String, ByVal DeleteSQL As String) As Boolean
        ErrEx = Nothing
        ' This method opens its own connection from connStr instead of using the shared one, and
        ' opens it only just before Update.
        Dim sqlConn As New OleDb.OleDbConnection(connStr)
        Dim sqlComm As New OleDb.OleDbCommand(sSQL, sqlConn)
        Dim sdap As New OleDb.OleDbDataAdapter(sqlComm)
        Dim bRes As Boolean = True

        Try
            sqlComm.Connection = sqlConn
            sqlComm.CommandType = CommandType.Text
            sqlComm.CommandText = sSQL

            ' The builder derives its commands from sSQL, which must select from one table and
            ' include a primary key for the update and delete commands to be generated.
            Dim scb As New OleDb.OleDbCommandBuilder(sdap)

            ' After Trim, a string of only spaces also falls back to the builder. A custom command
            ' is created here without any parameters.
            If UpdateSQL.Trim().Length = 0 Then
                sdap.UpdateCommand = scb.GetUpdateCommand()
            Else
                sdap.UpdateCommand = New OleDb.OleDbCommand(UpdateSQL, sqlConn)
            End If

            If InsertSQL.Trim().Length = 0 Then
                sdap.InsertCommand = scb.GetInsertCommand()
            Else
                sdap.InsertCommand = New OleDb.OleDbCommand(InsertSQL, sqlConn)
            End If

            If DeleteSQL.Trim().Length = 0 Then
                sdap.DeleteCommand = scb.GetDeleteCommand()
            Else
                sdap.DeleteCommand = New OleDb.OleDbCommand(DeleteSQL, sqlConn)
            End If

            sqlConn.Open()
            ' Only the first table of ds is saved, looked up by its name. Update runs one command
            ' per added, changed or deleted row.
            sdap.Update(ds, ds.Tables(0).TableName)
            sqlConn.Close()

        Catch ex As Exception
            ' Failures come back through ErrEx with a False result instead of being thrown.
            ErrEx = ex
            bRes = False
        Finally
            If sqlConn.State <> ConnectionState.Closed Then
                sqlConn.Close()
                sqlConn.Dispose()
            End If
        End Try

        Return bRes
    End Function
End Class
