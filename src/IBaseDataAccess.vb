''' <summary>
''' Accesso ai dati comune a OdbcDataAccess e OleDbDataAccess.
''' </summary>
Public Interface IBaseDataAccess
    ''' <summary>
    ''' Read-only, so an implementation supplies it and callers cannot set it through this
    ''' interface.
    ''' </summary>
    ReadOnly Property NomeDataBase() As String
    Sub Disconnetti()
    ''' <summary>
    ''' Gives its outcome as the Boolean result and hands any exception back through ErrEx, which is
    ''' passed by reference; the SalvaDataset overloads follow the same pattern.
    ''' </summary>
    Function VerificaConnessione(ByRef ErrEx As Exception) As Boolean
    ''' <summary>
    ''' The overloads vary in two ways: with or without an IDbTransaction first, and with or without
    ''' the UpdateSQL, InsertSQL and DeleteSQL texts after ErrEx.
    ''' </summary>
    Function SalvaDataset(ByVal sSQL As String, ByVal ds As DataSet, ByRef ErrEx As Exception) As Boolean
    Function SalvaDataset(ByVal sSQL As String, ByVal ds As DataSet, ByRef ErrEx As Exception, ByVal UpdateSQL As String, ByVal InsertSQL As String, ByVal DeleteSQL As String) As Boolean
    Function SalvaDataset(ByVal Transazione As IDbTransaction, ByVal sSQL As String, ByVal ds As DataSet, ByRef ErrEx As Exception) As Boolean
    Function SalvaDataset(ByVal Transazione As IDbTransaction, ByVal sSQL As String, ByVal ds As DataSet, ByRef ErrEx As Exception, ByVal UpdateSQL As String, ByVal InsertSQL As String, ByVal DeleteSQL As String) As Boolean
    ''' <summary>
    ''' params is a ParamArray, so a caller may pass no parameters, several, or one array; the
    ''' overload without cmdType leaves the command type to the implementation.
    ''' </summary>
    Function OttieniDataSet(ByVal sSQL As String, ByVal FillSchema As Boolean, ByVal ParamArray params() As IDataParameter) As DataSet
    Function OttieniDataSet(ByVal sSQL As String, ByVal FillSchema As Boolean, ByVal cmdType As CommandType, ByVal ParamArray params() As IDataParameter) As DataSet
    Function EseguiNonQuery(ByVal sSQL As String, ByVal ParamArray params() As IDataParameter) As Integer
    Function EseguiNonQuery(ByVal sSQL As String, ByVal cmdType As CommandType, ByVal ParamArray params() As IDataParameter) As Integer
    ''' <summary>
    ''' Takes an IDbTransaction, such as one from OttieniTransazione, so that several calls can
    ''' share it.
    ''' </summary>
    Function EseguiNonQuery(ByVal Transazione As IDbTransaction, ByVal sSQL As String, ByVal ParamArray params() As IDataParameter) As Integer
    Function EseguiNonQuery(ByVal Transazione As IDbTransaction, ByVal sSQL As String, ByVal cmdType As CommandType, ByVal ParamArray params() As IDataParameter) As Integer
    Function EseguiScalar(ByVal sSQL As String, ByVal ParamArray params() As IDataParameter) As Object
    Function EseguiScalar(ByVal sSQL As String, ByVal cmdType As CommandType, ByVal ParamArray params() As IDataParameter) As Object
    ''' <summary>
    ''' IDataReader extends IDisposable, so the caller holds the returned reader and should dispose
    ''' it.
    ''' </summary>
    Function EseguiReader(ByVal sSQL As String, ByVal ParamArray params() As IDataParameter) As IDataReader
    Function EseguiReader(ByVal sSQL As String, ByVal cmdType As CommandType, ByVal ParamArray params() As IDataParameter) As IDataReader
    ''' <summary>
    ''' Returns the provider-neutral IDataParameter type that the params arrays of the other members
    ''' take.
    ''' </summary>
    Function OttieniParametro(ByVal Nome As String, ByVal Valore As Object) As IDataParameter
    Function OttieniTransazione() As IDbTransaction
End Interface
