' Holds one user's display and statement-printing preferences as public fields and moves them to
' and from the USERSET table, one row per IDUSER. Callers set IdUser through SetUser first,
' because LoadSettings and SaveSettings both select the row by that value. LoadSettings copies the
' S-numbered and ISxxx columns into the fields, unpacking two packed strings and a numeric mode
' code. SaveSettings turns the fields back into logical literals, quoted strings and numbers, then
' issues an UPDATE when a row exists or an INSERT with a new id otherwise. Both return without
' touching the table when USERSET.DBF is absent under DbfDataPath, and Option Strict Off lets
' untyped row values be assigned straight to typed fields.
Option Strict Off
Option Explicit On
Public Class UserSet
	Implements IDisposable
	
	Public MACaddress As String = ""
	''' <summary>
	''' Stays 0 until SetUser is called, and it is the only key both queries filter on.
	''' </summary>
	Public IdUser As Integer
	
	Public LsPaynAdjDetails As Boolean = False
	Public LsProceduresOpt1 As String = " "
	Public LsTodoListShow As Boolean = False
	''' <summary>
	''' The -1 values remain until a row is loaded, and SaveSettings writes them back through Padr
	''' like any other number.
	''' </summary>
	Public LsTodoListHeight As Integer = -1
	Public LsTodoListWidth As Integer = -1
	Public LsTodoListLeft As Integer = -1
	Public LsTodoListTop As Integer = -1
	
	Public LsIsInvoice As Boolean = True
	
	Public LsStatIsAdjustments As Boolean = True
	Public LsStatIsBilled As Boolean = True
	Public LsStatIsPayment As Boolean = True
	Public LsStatIsCertications As Boolean = True
	Public LsStatIsProviderLic As Boolean = True
	Public LsStatIsTaxID As Boolean = False
	
	Public LsStatIsProviderInfo As Boolean = True
	Public LsStatIsCompanyInfo As Boolean = True
	Public LsStatIsFacilityInfo As Boolean = True
	Public LsStatIsBlankHeader As Boolean = True
	Public LsStatIsLogoOnly As Boolean = True
	Public LsStatIsLogoLeft As Boolean = True
	
	''' <summary>
	''' Detail, Blank, DoSOnly and Summary together encode a single mode stored in column S009, and
	''' LoadSettings leaves exactly one of them True.
	''' </summary>
	Public LsStatIsDiagnosis As Boolean = True
	Public LsStatIsDetail As Boolean = True
	Public LsStatIsBlank As Boolean = False
	Public LsStatIsDoSOnly As Boolean = False
	Public LsStatIsSummary As Boolean = False
	
	''' <summary>
	''' These defaults stay in effect when no row exists or loading stops before S011.
	''' </summary>
	Public LsPathFileWordDocs As String = "C:\ZENTEVEL OFFICE\Documents\Patient\"
	Public LsPathFileWordTemplates As String = "c:\ZENTEVEL OFFICE\Documents\Templates\"
	
	Public LsSavedFileWordDoc As String = "1.DOC"
	Public LsSavedFileWordTemplate As String = "1.DOC"
	
	Public LsSavedWordTypeName As String = ""
	Public LsIsFileDate As Boolean = True
	''' <summary>
	''' Today is evaluated when the instance is created, not when settings are loaded.
	''' </summary>
	Public LsClaimCurIllness As Date = Today
	
	Public LsFromToLeft As Boolean = False
	
	Public LsToolBarPanel As Integer = 0
	Public LsToolBarLeft As Integer = 0
	Public LsToolBarTop As Integer = 0
	
	Public Logo As String = ""
    
    Public Sub SetUser(ByVal lnIdUser As Integer)
        IdUser = lnIdUser
    End Sub
    
    Public Sub SetMacAddress(ByVal lnMacAddress As String)
        MACaddress = Trim(lnMacAddress)
    End Sub

	''' <summary>
	''' Releases nothing; the public Dispose calls it with True and then suppresses finalization.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        
    End Sub
	
    Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
    
    Public Sub LoadSettings()
        Dim lcSqlstr As String
        Dim lnIntTemp As Integer
        Dim lsTmp As String = ""
        
        ' These two are reset before the file check, so they revert even when the file or row is
        ' missing, while every other field keeps its current value.
        LsPaynAdjDetails = False
        LsProceduresOpt1 = " "
        
        If Not IsFileExist(DbfDataPath & "USERSET.DBF") Then
            Exit Sub
        End If
        
        lcSqlstr = "select *  from USERSET where IDUSER=" + IdUser.ToString
        Dim lcSet As DataView = DM.GetData(lcSqlstr)
        ' A Nothing result from GetData ends the load here, with the two reset fields as the only
        ' change.
        If (lcSet Is Nothing) Then Return
        If (lcSet.Count > 0) Then
            ' Only the first matching row is read, even if several rows share this IDUSER.
            Dim drv As DataRowView = lcSet(0)
            ' Any conversion failure jumps to the empty Catch, so fields assigned before the
            ' failing column keep their new values and all later fields keep their previous ones.
            Try
                LsPaynAdjDetails = drv("S001")
                LsProceduresOpt1 = CType(drv("S002"), String).Trim
                
                LsTodoListShow = drv("S003")
                ' S004 packs two numbers, height in the first five characters and width in the
                ' rest; for example "300  450  " gives Val("300  ") = 300 and Val("450  ") = 450.
                ' A value shorter than five characters makes Substring throw.
                lsTmp = drv("S004")
                LsTodoListHeight = Val(lsTmp.Substring(0, 5))
                LsTodoListWidth = Val(lsTmp.Substring(5))
                
                ' S010 uses the same five-character layout, holding left first and then top.
                lsTmp = drv("S010")
                LsTodoListLeft = Val(lsTmp.Substring(0, 5))
                LsTodoListTop = Val(lsTmp.Substring(5))
                
                LsIsInvoice = drv("S026")
                
                LsStatIsAdjustments = drv("S006")
                LsStatIsBilled = drv("S007")
                LsStatIsPayment = drv("S008")
                LsStatIsDiagnosis = drv("S016")
                LsStatIsProviderInfo = drv("S017")
                LsStatIsCompanyInfo = drv("S018")
                LsStatIsFacilityInfo = drv("S019")
                LsStatIsBlankHeader = drv("ISBLANKHDR")
                LsStatIsLogoOnly = drv("ISLOGOONLY")
                LsStatIsLogoLeft = drv("ISLOGOLEFT")
                
                ' Mode code 1 means blank, 2 means DoS only and 3 means summary, and the Select
                ' below turns it back into the four flags after clearing them all.
                lnIntTemp = drv("S009")
                LsStatIsBlank = False
                LsStatIsDoSOnly = False
                LsStatIsSummary = False
                LsStatIsDetail = False
                Select Case lnIntTemp
                    Case 1
                        LsStatIsBlank = True
                    Case 2
                        LsStatIsDoSOnly = True
                    Case 3
                        LsStatIsSummary = True
                    ' Covers 0 and any unexpected code, so an unknown value falls back to detail
                    ' mode.
                    Case Else
                        LsStatIsDetail = True
                End Select
                
                LsPathFileWordDocs = CType(drv("S011"), String).Trim
                LsPathFileWordTemplates = CType(drv("S012"), String).Trim
                LsSavedFileWordDoc = CType(drv("S013"), String).Trim
                LsSavedFileWordTemplate = CType(drv("S014"), String).Trim
                LsSavedWordTypeName = CType(drv("S015"), String).Trim
                
                LsIsFileDate = drv("S020")
                ' A value that cannot convert to Date throws here and skips S022 through S028.
                LsClaimCurIllness = drv("S021")
                LsToolBarPanel = drv("S022")
                LsToolBarLeft = drv("S023")
                LsToolBarTop = drv("S024")
                LsFromToLeft = drv("S025")
                
                LsStatIsCertications = drv("S027")
                LsStatIsProviderLic = drv("S005")
                LsStatIsTaxID = drv("S028")
            Catch
            End Try
            drv = Nothing
        End If
        lcSet.Dispose()
        lcSet = Nothing
    End Sub
    
    Public Sub SaveSettings()
        Dim lcFromToLeft, lcIsFileDate, lcStatIsDetail, lcStatIsBilled, lcStatIsPayment, lcIntTemp, lcStatIsDoSOnly, lcStatIsSummary, lcStatIsProviderLicense As String
        Dim lcStatIsAdjustments, lcStatIsDiagnosis, lcStatIsProviderInfo, lcStatIsCompanyInfo, lcTaxID, lcWithReferPhys, lcStatIsCertication As String
        Dim lFaslityInfo, isBlankHeader, isLogoOnly, isLogoLeft As String
        Dim lcIsInvoice, lcTodoListHeight, lcTodoListWidth, lcTodoListTop, lcTodoListLeft As String
        Dim lcSqlstr As String
        Dim lcExists As Boolean = False
        Dim lcPaynAdjDetails As String
        Dim lcTodoListShow As String
        Dim lcIdNext As Integer
        
        ' Without the file, nothing is saved and no error is raised.
        If Not IsFileExist(DbfDataPath & "USERSET.DBF") Then Exit Sub
        
        Dim lcSet As DataView
        lcSqlstr = "select *  from USERSET where IDUSER=" + IdUser.ToString
        lcSet = DM.GetData(lcSqlstr)
        ' A Nothing result counts as no existing row, which routes the save to the INSERT branch.
        If Not (lcSet Is Nothing) Then
            If (lcSet.Count > 0) Then
                lcExists = True
            End If
            lcSet.Dispose()
            lcSet = Nothing
        End If
        ' Each Boolean becomes an unquoted .T. or .F. logical literal, because the SQL text is
        ' built by concatenation rather than parameters.
        If LsPaynAdjDetails Then
            lcPaynAdjDetails = ".T."
        Else
            lcPaynAdjDetails = ".F."
        End If
        If LsTodoListShow Then
            lcTodoListShow = ".T."
        Else
            lcTodoListShow = ".F."
        End If
        
        ' Builds the ten-character S004 and S010 strings that LoadSettings splits at position 5,
        ' so each part must take exactly five characters for the read-back to line up.
        lcTodoListHeight = Padr(LsTodoListHeight.ToString, 5) & Padr(LsTodoListWidth.ToString, 5)
        lcTodoListLeft = Padr(LsTodoListLeft.ToString, 5) & Padr(LsTodoListTop.ToString, 5)
        
        If LsStatIsProviderLic Then
            lcStatIsProviderLicense = ".T."
        Else
            lcStatIsProviderLicense = ".F."
        End If
        
        If LsStatIsAdjustments Then
            lcStatIsAdjustments = ".T."
        Else
            lcStatIsAdjustments = ".F."
        End If
        
        If LsStatIsBilled Then
            lcStatIsBilled = ".T."
        Else
            lcStatIsBilled = ".F."
        End If
        
        If LsStatIsPayment Then
            lcStatIsPayment = ".T."
        Else
            lcStatIsPayment = ".F."
        End If
        
        If LsStatIsDiagnosis Then
            lcStatIsDiagnosis = ".T."
        Else
            lcStatIsDiagnosis = ".F."
        End If
        
        If LsStatIsProviderInfo Then
            lcStatIsProviderInfo = ".T."
        Else
            lcStatIsProviderInfo = ".F."
        End If
        
        If LsStatIsCompanyInfo Then
            lcStatIsCompanyInfo = ".T."
        Else
            lcStatIsCompanyInfo = ".F."
        End If
        
        If LsStatIsFacilityInfo Then
            lFaslityInfo = ".T."
        Else
            lFaslityInfo = ".F."
        End If
        
        If LsStatIsBlankHeader Then
            isBlankHeader = ".T."
        Else
            isBlankHeader = ".F."
        End If
        If LsStatIsLogoOnly Then
            isLogoOnly = ".T."
        Else
            isLogoOnly = ".F."
        End If
        If LsStatIsLogoLeft Then
            isLogoLeft = ".T."
        Else
            isLogoLeft = ".F."
        End If
        
        If LsIsFileDate Then
            lcIsFileDate = ".T."
        Else
            lcIsFileDate = ".F."
        End If
        If LsFromToLeft Then
            lcFromToLeft = ".T."
        Else
            lcFromToLeft = ".F."
        End If
        
        ' When several flags are True, the last check wins: Summary beats DoSOnly, which beats
        ' Blank. With none True the code stays "0", which LoadSettings reads back as detail.
        lcIntTemp = "0"
        If LsStatIsDetail = True Then
            lcIntTemp = "0"
        End If
        If LsStatIsBlank = True Then
            lcIntTemp = "1"
        End If
        If LsStatIsDoSOnly = True Then
            lcIntTemp = "2"
        End If
        If LsStatIsSummary = True Then
            lcIntTemp = "3"
        End If
        If LsIsInvoice = True Then
            lcIsInvoice = ".T."
        Else
            lcIsInvoice = ".F."
        End If
        
        If LsStatIsCertications Then
            lcStatIsCertication = ".T."
        Else
            lcStatIsCertication = ".F."
        End If
        
        If LsStatIsTaxID Then
            lcTaxID = ".T."
        Else
            lcTaxID = ".F."
        End If
        ' S029 is always written as False, because no field holds it and LoadSettings never reads
        ' it.
        lcWithReferPhys = ".F."
        
        ' Text fields pass through SqlStr, the packed S004 and S010 strings get plain quotes,
        ' integers use ToString and the date is converted by DtoC.
        If lcExists Then
            DM.Execute("update USERSET set S001=" & lcPaynAdjDetails & _
                       ", S002=" & SqlStr(LsProceduresOpt1) & ", " & _
                       "S003=" & lcTodoListShow & ", " & _
                       "S004='" & lcTodoListHeight & "', " & _
                       "S005=" & lcStatIsProviderLicense & "," & _
                       "S006=" & lcStatIsAdjustments & "," & _
                       "S007=" & lcStatIsBilled & "," & _
                       "S008=" & lcStatIsPayment & "," & _
                       "S009=" & lcIntTemp & ", " & _
                       "S010='" & lcTodoListLeft & "', " & _
                       "S011=" & SqlStr(LsPathFileWordDocs) & ", " & _
                       "S012=" & SqlStr(LsPathFileWordTemplates) & ", " & _
                       "S013=" & SqlStr(LsSavedFileWordDoc) & ", " & _
                       "S014=" & SqlStr(LsSavedFileWordTemplate) & ", " & _
                       "S015=" & SqlStr(LsSavedWordTypeName) & "," & _
                       "S016=" & lcStatIsDiagnosis & "," & _
                       "S017=" & lcStatIsProviderInfo & "," & _
                       "S018=" & lcStatIsCompanyInfo & "," & _
                       "S019=" & lFaslityInfo & "," & _
                       "ISBLANKHDR=" & isBlankHeader & "," & _
                       "ISLOGOONLY=" & isLogoOnly & "," & _
                       "ISLOGOLEFT=" & isLogoLeft & "," & _
                       "S020=" & lcIsFileDate & "," & _
                       "S021=" & DtoC(LsClaimCurIllness) & "," & _
                       "S022=" & LsToolBarPanel.ToString & "," & _
                       "S023=" & LsToolBarLeft.ToString & "," & _
                       "S024=" & LsToolBarTop.ToString & "," & _
                       "S025=" & lcFromToLeft & "," & _
                       "S026=" & lcIsInvoice & "," & _
                       "S027=" & lcStatIsCertication & "," & _
                       "S028=" & lcTaxID & "," & _
                       "S029=" & lcWithReferPhys & _
                       " where IDUSER=" & IdUser.ToString)
            ' Returns so that the INSERT below runs only when no row was found.
            Exit Sub
        End If
        
        ' A new primary key is requested only on the insert path.
        lcIdNext = PK.GetNewId
        
        ' The column list ends with S029 and the three ISxxx columns, and the values list must
        ' keep that same order, so a column added in one list has to be added at the matching
        ' position in the other.
        DM.Execute("insert into USERSET (ID,IDUSER,S001,S002,S003,S004,S005,S006,S007,S008,S009,S010,S011" & _
                   ",S012,S013,S014,S015,S016,S017,S018,S019,S020,S021,S022,S023,S024,S025,S026,S027,S028,S029,ISBLANKHDR,ISLOGOONLY,ISLOGOLEFT)" & _
                   " values(" & lcIdNext.ToString & "," & IdUser.ToString & "," & lcPaynAdjDetails & "," & SqlStr(LsProceduresOpt1) & "," & lcTodoListShow & "," & _
                   "'" & lcTodoListHeight & "'" & "," & lcStatIsProviderLicense & "," & _
                   lcStatIsAdjustments & "," & lcStatIsBilled & "," & _
                   lcStatIsPayment & "," & lcIntTemp & ",'" & _
                   lcTodoListLeft & "'," & SqlStr(LsPathFileWordDocs) & "," & SqlStr(LsPathFileWordTemplates) & "," & _
                   SqlStr(LsSavedFileWordDoc) & "," & SqlStr(LsSavedFileWordTemplate) & "," & SqlStr(LsSavedWordTypeName) & "," & lcStatIsDiagnosis & "," & lcStatIsProviderInfo & "," & lcStatIsCompanyInfo & "," & lFaslityInfo & "," & lcIsFileDate & "," & DtoC(LsClaimCurIllness) & "," & _
                   LsToolBarPanel.ToString & "," & LsToolBarLeft.ToString() & "," & LsToolBarTop.ToString() & "," & _
                   lcFromToLeft & "," & lcIsInvoice & "," & lcStatIsCertication & "," & lcTaxID & "," & lcWithReferPhys & "," & isBlankHeader & "," & isLogoOnly & "," & isLogoLeft & ")")
    End Sub
    
    ''' <summary>
    ''' Wraps text in single quotes and rewrites each embedded apostrophe as
    ''' quote-plus-double-quoted-apostrophe-plus-quote; for example it's becomes 'it'+"'"+'s'.
    ''' Nothing becomes ''.
    ''' </summary>
    Private Shared Function SqlStr(ByVal value As String) As String
        If value Is Nothing Then value = ""
        Return "'" & value.Replace("'", "'+""'""+'") & "'"
    End Function
End Class
