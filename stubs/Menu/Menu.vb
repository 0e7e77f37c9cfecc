' Stand-in for the ERP's menu program, which is not part of this project: it sets the login values
' that the screen reads, from App.config here, and opens the "Item wise Profit / Loss" screen.
Module Menu
    Sub Main()
        Dim cfg As System.Collections.Specialized.NameValueCollection = System.Configuration.ConfigurationManager.AppSettings
        dsnCompType = cfg("dsnCompType")
        dsnCompStr = cfg("dsnCompStr")
        sCompName = cfg("CompName")
        scompnameprint = cfg("CompName")
        sUserId = cfg("UserId")
        sMenudesc = cfg("Menudesc")
        sAccess = cfg("Access")
        sBranCode = CInt(cfg("BranCode"))
        sYearTag = cfg("YearTag")
        sReportLimitDays = CInt(cfg("ReportLimitDays"))
        sDtQuery = cfg("DtQuery")
        sDTDefaultFMT = cfg("DTDefaultFMT")
        dtbranches = getdata(dsnCompType, dsnCompStr, "select brancode,brandesc from adbranches where (iscancel is null or iscancel<=0) order by brancode")
        snoofbranches = dtbranches.Rows.Count
        ' The folder of FSTRANLIST.dll, where the screen keeps its parameters folder.
        sComponentPath = System.IO.Path.GetDirectoryName(GetType(FSTRANLIST.FSTranlist).Assembly.Location)
        sStartupPath = sComponentPath
        System.IO.Directory.CreateDirectory(System.IO.Path.Combine(sStartupPath, "parameters"))
        mdatefm = Today.AddDays(1 - Today.Day)
        mdateto = Today
        Application.EnableVisualStyles()
        Application.Run(New FSTRANLIST.FSTranlist)
    End Sub
End Module
