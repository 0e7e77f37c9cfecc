''' <summary>
''' Points DBFunctions at the database stand-in and empties its tables before each test.
''' </summary>
Public Module TestDb
    Public Sub Reset()
        dsnCompType = "Npgsql"
        dsnCompStr = If(Environment.GetEnvironmentVariable("FSTRANLIST_DB"), "Host=127.0.0.1;Port=55432;Username=postgres;Database=fstranlist")
        sDtQuery = "yyyy-MM-dd"
        sDTDefaultFMT = "dd/MMM/yyyy"
        sYearTag = ""
        Exec("truncate adbranches,glaccts,gltran,gltranlink,icitemctrl,glprofctrs,glmast,ictran,icitems,icitembrands")
    End Sub

    Public Sub Exec(ByVal sSql As String, ByVal ParamArray aParams() As Object)
        getdata(dsnCompType, dsnCompStr, sSql, aParams)
    End Sub

    ''' <summary>A gltran posting on branch 1 in January 2026 unless told otherwise.</summary>
    Public Sub Post(ByVal sAcct As String, ByVal nAmount As Decimal, ByVal nSign As Integer,
                    Optional ByVal nBran As Integer = 1, Optional ByVal dDate As String = "2026-01-15",
                    Optional ByVal sPctr As String = Nothing, Optional ByVal nCancel As Integer = 0)
        Exec("insert into gltran(brancode,vochdate,acctcode,amount,drcrsign,pctrdesc,iscancel) values(@p0,cast(@p1 as date),@p2,@p3,@p4,@p5,@p6)",
             nBran, dDate, sAcct, nAmount, nSign, If(sPctr, CObj(DBNull.Value)), nCancel)
    End Sub

    ''' <summary>The closbal of one branch, or of one account of that branch.</summary>
    Public Function Bal(ByVal dt As DataTable, ByVal nBran As Integer, Optional ByVal sAcct As String = Nothing) As Decimal
        Dim rows() As DataRow = dt.Select("brancode=" & nBran & If(sAcct Is Nothing, "", " and acctcode='" & sAcct & "'"))
        Assert.Single(rows)
        Return CDec(rows(0)("closbal"))
    End Function
End Module
