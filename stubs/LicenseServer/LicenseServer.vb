' Stand-in for the vendor's license web service (there is no internet here).
' Account actions work on the XML data file (LicenseServerData.xml); every licence activation or
' key request is refused with an EXCEPTION reply. Usage: LicenseServer.exe <port> [<data file>]
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml

Module modLicenseServer

    Private dsData As New DataSet
    Private strDataFile As String = ""

    Private Class RequestException
        Inherits Exception
        Public ErrorCode As Integer
        Public Sub New(ByVal nCode As Integer, ByVal sMessage As String)
            MyBase.New(sMessage)
            ErrorCode = nCode
        End Sub
    End Class

    Sub Main(ByVal args() As String)
        If args.Length < 1 Then
            Console.Error.WriteLine("Usage: LicenseServer.exe <port> [<data file>]")
            Environment.Exit(1)
        End If
        Dim nPort As Integer = CInt(args(0))
        If args.Length > 1 Then
            strDataFile = Path.GetFullPath(args(1))
        Else
            strDataFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LicenseServerData.xml")
        End If
        dsData.ReadXml(strDataFile, XmlReadMode.ReadSchema)

        Dim sPrefix As String = "http://127.0.0.1:" & nPort & "/"
        Dim oListener As New HttpListener
        oListener.Prefixes.Add(sPrefix)
        oListener.Start()
        Console.WriteLine("LicenseServer listening on " & sPrefix)
        Console.Out.Flush()
        Do
            Dim oContext As HttpListenerContext = oListener.GetContext()
            Try
                HandleRequest(oContext)
            Catch ex As Exception
                Console.Error.WriteLine("Request failed: " & ex.Message)
            End Try
        Loop
    End Sub

    Private Sub HandleRequest(ByVal oContext As HttpListenerContext)
        Dim sAction As String = oContext.Request.QueryString("Action")
        If sAction Is Nothing Then sAction = ""
        sAction = sAction.Trim.ToUpperInvariant
        Dim sBody As String = ""
        If oContext.Request.HasEntityBody Then
            Using oReader As New StreamReader(oContext.Request.InputStream, New UTF8Encoding(False))
                sBody = oReader.ReadToEnd
            End Using
        End If
        Dim sReply As String
        Try
            sReply = DoAction(sAction, sBody)
        Catch ex As RequestException
            sReply = ExceptionXML(ex.ErrorCode, ex.Message, sAction)
        Catch ex As XmlException
            sReply = ExceptionXML(1004, "Invalid request body: " & ex.Message, sAction)
        End Try
        Dim aBytes() As Byte = New UTF8Encoding(False).GetBytes(sReply)
        With oContext.Response
            .StatusCode = 200
            .ContentType = "text/xml; charset=utf-8"
            .ContentLength64 = aBytes.Length
            .OutputStream.Write(aBytes, 0, aBytes.Length)
            .OutputStream.Close()
        End With
        Console.WriteLine(Now.ToString("s") & " " & IIf(sAction = "", "(ping)", sAction) & " -> " & Left(sReply, 60).Replace(vbCrLf, " ").Replace(vbLf, " "))
        Console.Out.Flush()
    End Sub

    Private Function DoAction(ByVal sAction As String, ByVal sBody As String) As String
        Select Case sAction
            Case ""
                Return "<ALRARIX STATUS=""ONLINE""/>"
            Case "LICENSEACTIVATION", "LEGACYACTIVATION", "TOOLKITRUNTIME", "RETRIEVEPRODUCTKEY",
                 "GETDEMOKEY", "GETRUNTIMEKEY", "GETREGKEY", "POSTSQL", "POSTEXECSQL"
                Throw New RequestException(1001, "Activation refused: this license server grants no activations or keys")
            Case "GETCUSTOMERINFO", "FORGOTPASSWORD", "CHANGEPASSWORD", "UPDATEACCOUNTINFO", "EMAILNCS"
                ' handled below
            Case Else
                Throw New RequestException(1003, "Unknown action")
        End Select

        Dim oDoc As New XmlDocument
        oDoc.LoadXml(sBody)
        Dim oRoot As XmlElement = oDoc.DocumentElement
        Dim sLogon As String = RequiredValue(oRoot, "LOGONID")
        Dim rowAccount As DataRow

        If sAction = "FORGOTPASSWORD" Then
            rowAccount = FindAccount(sLogon, Nothing)
            AddMail(rowAccount("CustomerID"), sAction, "Password reminder", "Password reminder requested for " & rowAccount("CustomerID"))
            SaveData()
            Return OKReply("Your password has been sent to the e-mail address on file.")
        End If

        rowAccount = FindAccount(sLogon, RequiredValue(oRoot, "PASSWORD"))
        Select Case sAction
            Case "GETCUSTOMERINFO"
                Return CustomerInfoXML(rowAccount)
            Case "CHANGEPASSWORD"
                rowAccount("Password") = RequiredValue(oRoot, "NEWPASSWORD")
                SaveData()
                Return OKReply("Your password has been changed.")
            Case "UPDATEACCOUNTINFO"
                For Each sCol As String In New String() {"CompanyName", "ContactName", "ContactAddress", "ContactPhone", "ContactEmail"}
                    If oRoot.HasAttribute(sCol.ToUpperInvariant) Then rowAccount(sCol) = oRoot.GetAttribute(sCol.ToUpperInvariant)
                Next
                SaveData()
                Return OKReply("Your account information has been updated.")
            Case Else ' EMAILNCS
                AddMail(rowAccount("CustomerID"), sAction, oRoot.GetAttribute("SUBJECT"), oRoot.InnerText)
                SaveData()
                Return OKReply("Your message has been sent.")
        End Select
    End Function

    Private Function RequiredValue(ByVal oRoot As XmlElement, ByVal sName As String) As String
        Dim sValue As String = oRoot.GetAttribute(sName)
        If sValue = "" Then Throw New RequestException(1004, "Missing value: " & sName)
        Return sValue
    End Function

    ' sPassword Nothing = only the Logon ID is checked
    Private Function FindAccount(ByVal sLogon As String, ByVal sPassword As String) As DataRow
        For Each row As DataRow In dsData.Tables("ACCOUNTS").Rows
            If String.Equals(CStr(row("CustomerID")), sLogon, StringComparison.OrdinalIgnoreCase) AndAlso
               (sPassword Is Nothing OrElse CStr(row("Password")) = sPassword) Then Return row
        Next
        Throw New RequestException(1002, "Invalid Logon ID or Password")
    End Function

    Private Sub AddMail(ByVal sCustomerID As String, ByVal sAction As String, ByVal sSubject As String, ByVal sBody As String)
        Dim row As DataRow = dsData.Tables("MAIL").NewRow
        row("CustomerID") = sCustomerID
        row("Action") = sAction
        row("Subject") = sSubject
        row("Body") = sBody
        row("Created") = Now
        dsData.Tables("MAIL").Rows.Add(row)
    End Sub

    Private Sub SaveData()
        dsData.AcceptChanges()
        dsData.WriteXml(strDataFile, XmlWriteMode.WriteSchema)
    End Sub

    Private Function CustomerInfoXML(ByVal rowAccount As DataRow) As String
        Dim sCustomerID As String = CStr(rowAccount("CustomerID"))
        Dim ds As New DataSet("ALRARIX")
        ds.Tables.Add(dsData.Tables("ALRARIXINFO").Copy)
        ds.Tables.Add(dsData.Tables("FAMILYCODES").Copy)
        Dim tblCustomer As DataTable = dsData.Tables("ACCOUNTS").Clone
        tblCustomer.TableName = "CUSTOMER"
        tblCustomer.ImportRow(rowAccount)
        tblCustomer.Columns.Remove("Password")
        ds.Tables.Add(tblCustomer)
        For Each sTable As String In New String() {"PRODUCTS", "KEYS", "ACTIVATIONS"}
            Dim tblSource As DataTable = dsData.Tables(sTable)
            Dim tbl As DataTable = tblSource.Clone
            For Each row As DataRow In tblSource.Rows
                If String.Equals(CStr(row("CustomerID")), sCustomerID, StringComparison.OrdinalIgnoreCase) Then tbl.ImportRow(row)
            Next
            tbl.Columns.Remove("CustomerID")
            ds.Tables.Add(tbl)
        Next
        Dim oSettings As New XmlWriterSettings With {.OmitXmlDeclaration = True, .Indent = True}
        Dim oText As New StringWriter
        Using oWriter As XmlWriter = XmlWriter.Create(oText, oSettings)
            ds.WriteXml(oWriter, XmlWriteMode.WriteSchema)
        End Using
        Return oText.ToString.TrimStart
    End Function

    Private Function OKReply(ByVal sMessage As String) As String
        Return "<ALRARIX RESULT=""OK"" MESSAGE=""" & Esc(sMessage) & """/>"
    End Function

    Private Function ExceptionXML(ByVal nCode As Integer, ByVal sMessage As String, ByVal sAction As String) As String
        Return "<EXCEPTION ERRORCODE=""" & nCode & """ ERRORMESSAGE=""" & Esc(sMessage) & """ METHOD=""" & Esc(sAction) & """ ADDITIONAL=""""/>"
    End Function

    Private Function Esc(ByVal s As String) As String
        Return s.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
    End Function

End Module
