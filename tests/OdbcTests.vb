Imports BlogXmlViewer

''' <summary>
''' OdbcDataAccess against PostgreSQL through its ODBC driver; ODBC_CONNECTION names another server.
''' </summary>
Public Class OdbcTests
    ''' <summary>
    ''' ODBC_CONNECTION replaces the default connection string to the local PostgreSQL database.
    ''' </summary>
    Private Shared ReadOnly Connection As String = If(Environment.GetEnvironmentVariable("ODBC_CONNECTION"), "Driver={PostgreSQL Unicode};Server=localhost;Port=5432;Database=blogxml;Uid=blogxml;Pwd=blogxml;")

    ''' <summary>
    ''' A new table prova (id key, nome) holding the rows given.
    ''' </summary>
    Private Shared Function WithTable(ParamArray names As String()) As IBaseDataAccess
        Dim db As IBaseDataAccess = New OdbcDataAccess(Connection)
        ' The table is dropped and recreated on each call, so every test starts from exactly the
        ' rows it passes, with ids 1 to n in order.
        db.EseguiNonQuery("DROP TABLE IF EXISTS prova")
        db.EseguiNonQuery("CREATE TABLE prova (id integer PRIMARY KEY, nome varchar(50))")
        For i = 0 To names.Length - 1
            ' ODBC binds ? placeholders by position, so the parameters must come in the column
            ' order of the statement. Their names do not choose the placeholder.
            db.EseguiNonQuery("INSERT INTO prova (id, nome) VALUES (?, ?)", db.OttieniParametro("id", i + 1), db.OttieniParametro("nome", names(i)))
        Next
        Return db
    End Function

    Private Shared Function Names(db As IBaseDataAccess) As String()
        ' Ordering by id makes the array follow insertion order, e.g. "UNO", "tre", "quattro"
        ' after the save test.
        Return db.OttieniDataSet("SELECT nome FROM prova ORDER BY id", False).Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("nome"))).ToArray()
    End Function

    <Fact>
    Public Sub ConnectsAndNamesTheDatabase()
        Dim db As IBaseDataAccess = New OdbcDataAccess(Connection)
        Dim err As Exception = Nothing
        ' VerificaConnessione reports failure both by its result and by the exception it sets in
        ' err, which stays Nothing on success.
        Assert.True(db.VerificaConnessione(err))
        Assert.Null(err)
        Assert.EndsWith("\blogxml", db.NomeDataBase)
        db.Disconnetti()
        ' Port 1 has no server listening, so the check must return False with err set.
        Assert.False(New OdbcDataAccess(Connection.Replace("Port=5432", "Port=1")).VerificaConnessione(err))
        Assert.NotNull(err)
    End Sub

    <Fact>
    Public Sub RunsCommandsWithParameters()
        Dim db As IBaseDataAccess = WithTable("uno", "due", "tre")
        ' EseguiNonQuery returns the number of rows changed, here 1 for the single row with id 2.
        Assert.Equal(1, db.EseguiNonQuery("UPDATE prova SET nome = ? WHERE id = ?", db.OttieniParametro("nome", "DUE"), db.OttieniParametro("id", 2)))
        Dim ds As DataSet = db.OttieniDataSet("SELECT nome FROM prova WHERE id > ? ORDER BY id", False, db.OttieniParametro("id", 1))
        Assert.Equal({"DUE", "tre"}, ds.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) r("nome")))
        Assert.Equal("uno", db.EseguiScalar("SELECT nome FROM prova WHERE id = ?", db.OttieniParametro("id", 1)))
        ' A query that matches no row makes EseguiScalar return Nothing.
        Assert.Null(db.EseguiScalar("SELECT nome FROM prova WHERE id = ?", db.OttieniParametro("id", 9)))
        Dim read As New List(Of String)
        Using reader As IDataReader = db.EseguiReader("SELECT nome FROM prova ORDER BY id")
            While reader.Read()
                read.Add(reader.GetString(0))
            End While
        End Using
        Assert.Equal({"uno", "DUE", "tre"}, read)
        db.Disconnetti()
    End Sub

    <Fact>
    Public Sub SalvaDatasetSavesTheChangedRows()
        Dim db As IBaseDataAccess = WithTable("uno", "due", "tre")
        ' The DataSet is read with True here because it is edited and then written back with
        ' SalvaDataset.
        Dim ds As DataSet = db.OttieniDataSet("SELECT id, nome FROM prova ORDER BY id", True)
        ds.Tables(0).Rows(0)("nome") = "UNO"
        ds.Tables(0).Rows(1).Delete()
        ds.Tables(0).Rows.Add(4, "quattro")
        Dim err As Exception = Nothing
        ' SalvaDataset must apply the update of row 1, the deletion of row 2 and the new row 4,
        ' leaving "UNO", "tre", "quattro".
        Assert.True(db.SalvaDataset("SELECT id, nome FROM prova", ds, err), err?.Message)
        Assert.Equal({"UNO", "tre", "quattro"}, Names(db))
        Dim duplicate As DataSet = db.OttieniDataSet("SELECT id, nome FROM prova", False)
        ' A second row with id 4 breaks the primary key. SalvaDataset then returns False, sets err
        ' and leaves the table as it was.
        duplicate.Tables(0).Rows.Add(4, "doppio")
        Assert.False(db.SalvaDataset("SELECT id, nome FROM prova", duplicate, err))
        Assert.NotNull(err)
        Assert.Equal({"UNO", "tre", "quattro"}, Names(db))
        db.Disconnetti()
    End Sub

    <Fact>
    Public Sub ARolledBackTransactionLeavesTheTable()
        Dim db As IBaseDataAccess = WithTable("uno")
        Dim ds As DataSet = db.OttieniDataSet("SELECT id, nome FROM prova", True)
        ds.Tables(0).Rows(0)("nome") = "UNO"
        Dim t As IDbTransaction = db.OttieniTransazione()
        db.EseguiNonQuery(t, "INSERT INTO prova (id, nome) VALUES (?, ?)", db.OttieniParametro("id", 2), db.OttieniParametro("nome", "due"))
        db.EseguiNonQuery(t, "DELETE FROM prova WHERE id = ?", db.OttieniParametro("id", 1))
        Dim err As Exception = Nothing
        ' Every statement here runs inside t: the insert, the delete, the dataset save and the
        ' extra command. After Rollback, the table must hold only the original "uno".
        Assert.True(db.SalvaDataset(t, "SELECT id, nome FROM prova", ds, err, "UPDATE prova SET nome = upper(nome)", "", ""), err?.Message)
        t.Rollback()
        Assert.Equal({"uno"}, Names(db))
        db.Disconnetti()
    End Sub
End Class
