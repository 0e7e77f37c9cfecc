''' <summary>
''' Database access and the login values that the ERP's menu sets before it opens a screen.
''' Queries go through the ADO.NET provider named by dsnCompType, looked up with DbProviderFactories.
''' </summary>
Public Module DBFunctions
    ' Provider invariant name and connection string of the company database.
    Public dsnCompType As String
    Public dsnCompStr As String

    ' Login values, set by the menu.
    Public sMenudesc As String
    Public sCompName As String
    Public scompnameprint As String
    Public sUserId As String
    Public sAccess As String
    Public sBranCode As Integer
    Public dtbranches As DataTable
    Public snoofbranches As Integer
    Public sYearTag As String = ""
    Public sComponentPath As String
    Public sStartupPath As String
    ' Date format written into SQL and into the saved date files; sDTDefaultFMT is the one shown.
    Public sDtQuery As String
    Public sDTDefaultFMT As String
    Public sReportLimitDays As Integer
    Public mdatefm As Date
    Public mdateto As Date
    Public sbranlist As String

    ''' <summary>
    ''' Runs sSql and returns its rows. Values in aParams are passed as the parameters @p0, @p1, ...
    ''' </summary>
    Public Function getdata(ByVal sType As String, ByVal sConnStr As String, ByVal sSql As String, ByVal ParamArray aParams() As Object) As DataTable
        Dim oFactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory(sType)
        Dim dtResult As New DataTable
        Using oConn As System.Data.Common.DbConnection = oFactory.CreateConnection()
            oConn.ConnectionString = sConnStr
            Using oCmd As System.Data.Common.DbCommand = oConn.CreateCommand()
                oCmd.CommandText = sSql
                For i As Integer = 0 To aParams.Length - 1
                    Dim oParam As System.Data.Common.DbParameter = oCmd.CreateParameter()
                    oParam.ParameterName = "@p" & i
                    oParam.Value = aParams(i)
                    oCmd.Parameters.Add(oParam)
                Next
                Dim oAdapter As System.Data.Common.DbDataAdapter = oFactory.CreateDataAdapter()
                oAdapter.SelectCommand = oCmd
                oAdapter.Fill(dtResult)
            End Using
        End Using
        Return dtResult
    End Function

    ''' <summary>
    ''' The rows of getdata with a leading column rowid numbered 1, 2, 3 ...
    ''' </summary>
    Public Function getdataseq(ByVal sType As String, ByVal sConnStr As String, ByVal sSql As String) As DataTable
        Dim dtResult As DataTable = getdata(sType, sConnStr, sSql)
        dtResult.Columns.Add("rowid", GetType(Integer)).SetOrdinal(0)
        For i As Integer = 0 To dtResult.Rows.Count - 1
            dtResult.Rows(i)("rowid") = i + 1
        Next
        Return dtResult
    End Function
End Module
