' STAND-IN: a small HTTP server on 127.0.0.1 answering, in place of the maker's servers, the warranty
' services WIRE and WIRO (GetWarrantyData), the licence service ES_Info (ValidLK, which refuses
' every key) and the telemetry service ralratodownloads (AddSetupData, recorded), and in place of
' SQL Server Reporting Services its ReportService2010 endpoint
' (/ReportServer/ReportService2010.asmx: GetSystemPermissions, CreateFolder, CreateDataSource,
' CreateCatalogItem, DeleteItem), whose catalogue is the folder ssrs in the data folder.
' Not the real services.
'
'   mono StandInServer.exe <port> <data folder>
'
' The data folder holds warranty.xml, the warranty records:
'   <warranty>
'     <record sSerialNumber="CZC1234XYZ" sManufacturer="HP" sHWEndDate="2027-02-01" ... />
'   </warranty>
' A request is answered with the record whose sSerialNumber equals one of the serials it sends
' (serial number, BIOS, enclosure or baseboard); each attribute becomes the answer's field of that
' name, the model and manufacturer sent fill those the record leaves out, and other text fields
' it leaves out are empty. An unknown serial
' gets the not-found answer: every date 1980-01-01 and data source check 100; a request with no
' licence key gets data source check 121 (evaluation) and no data. Each request is appended, with
' its path and field by field, to requests.log in the data folder.
Imports System.Net
Imports System.Text

Module Server

    Private msDataFolder As String
    Private ReadOnly SoapNs As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly TempUri As XNamespace = "http://tempuri.org/"

    Sub Main(ByVal args() As String)
        msDataFolder = Path.GetFullPath(args(1))
        Directory.CreateDirectory(msDataFolder)
        Dim oListener As New HttpListener
        oListener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        oListener.Start()
        Console.WriteLine("Stand-in server listening on http://127.0.0.1:" & args(0) & "/, data in " & msDataFolder)
        Do
            Dim oContext As HttpListenerContext = oListener.GetContext()
            Try
                Answer(oContext)
            Catch ex As Exception
                Console.WriteLine("Error: " & ex.Message)
                Reply(oContext, 500, Envelope(New XElement(SoapNs + "Fault", New XElement("faultcode", "soap:Server"), New XElement("faultstring", ex.Message))))
            End Try
        Loop
    End Sub

    Private Sub Answer(ByVal oContext As HttpListenerContext)
        Dim sBody As String
        Using oReader As New StreamReader(oContext.Request.InputStream, Encoding.UTF8)
            sBody = oReader.ReadToEnd()
        End Using
        Dim sPath As String = oContext.Request.Url.AbsolutePath
        Console.WriteLine(oContext.Request.HttpMethod & " " & sPath)
        Dim oCall As XElement = XDocument.Parse(sBody).Descendants(SoapNs + "Body").Elements().First()
        Dim sService As String = sPath.Trim("/"c).Split("/"c)(0).ToUpperInvariant()
        Select Case sService
            Case "WIRE", "WIRO"
                Reply(oContext, 200, Envelope(GetWarrantyData(sPath, oCall)))
            Case "REPORTSERVER"
                Reply(oContext, 200, Envelope(ReportServer(oCall)))
            Case "ES_INFO"
                ' The licence service refuses every key.
                Reply(oContext, 200, Envelope(Recorded(sPath, oCall, "Invalid")))
            Case "RALRATODOWNLOADS"
                Reply(oContext, 200, Envelope(Recorded(sPath, oCall, "Received")))
            Case Else
                Throw New Exception("Unknown service: " & sPath)
        End Select
    End Sub

    Private Function GetWarrantyData(ByVal sPath As String, ByVal oCall As XElement) As XElement
        Dim oInput As Dictionary(Of String, String) = oCall.Elements().First().Elements().ToDictionary(Function(e) e.Name.LocalName, Function(e) e.Value, StringComparer.OrdinalIgnoreCase)
        File.AppendAllText(Path.Combine(msDataFolder, "requests.log"), sPath & " GetWarrantyData " & String.Join(" ", oInput.Select(Function(kv) kv.Key & "=" & kv.Value)) & vbLf)

        Dim oSerials = {"sSerialNumber", "sBIOSSN", "sESN", "sBBSN"}.Select(Function(k) If(oInput.ContainsKey(k), oInput(k).Trim(), "")).Where(Function(s) s <> "" AndAlso s <> "n/a").ToList()
        Dim sFile As String = Path.Combine(msDataFolder, "warranty.xml")
        Dim oRecord As XElement = Nothing
        If File.Exists(sFile) Then
            oRecord = XElement.Load(sFile).Elements("record").FirstOrDefault(Function(r) oSerials.Contains(CStr(r.Attribute("sSerialNumber")), StringComparer.OrdinalIgnoreCase))
        End If

        Dim oAnswer As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each sField As String In {"sDescription", "sLine", "sHWService", "sHWServiceLevel", "sHWStatus", "sHWDeliverables", "sSWService", "sSWServiceLevel", "sSWStatus", "sSWDeliverables"}
            oAnswer(sField) = ""
        Next
        oAnswer("sSerialNumber") = If(oSerials.FirstOrDefault(), "")
        oAnswer("sModel") = If(oInput.ContainsKey("sModel"), oInput("sModel"), "")
        oAnswer("sManufacturer") = If(oInput.ContainsKey("sManufacturer"), oInput("sManufacturer"), "")
        oAnswer("sSecondModel") = If(oInput.ContainsKey("sSecondModel"), oInput("sSecondModel"), "")
        Dim bLicensed As Boolean = oInput.ContainsKey("LKey") AndAlso oInput("LKey") <> ""
        If oRecord Is Nothing OrElse Not bLicensed Then
            For Each sDate As String In {"sHWStartDate", "sHWEndDate", "sSWStartDate", "sSWEndDate"}
                oAnswer(sDate) = "1980-01-01"
            Next
            oAnswer("sDescription") = "Not found"
            oAnswer("iDataSourceCheck") = If(bLicensed, "100", "121")
        Else
            oAnswer("iDataSourceCheck") = "1"
            For Each a As XAttribute In oRecord.Attributes()
                oAnswer(a.Name.LocalName) = a.Value
            Next
        End If
        Return New XElement(TempUri + "GetWarrantyDataResponse",
                            New XElement(TempUri + "GetWarrantyDataResult", oAnswer.Select(Function(kv) New XElement(TempUri + kv.Key, kv.Value))))
    End Function

    ''' <summary>
    ''' Logs a call with the values it sends and answers it with sResult.
    ''' </summary>
    Private Function Recorded(ByVal sPath As String, ByVal oCall As XElement, ByVal sResult As String) As XElement
        Dim sMethod As String = oCall.Name.LocalName
        Record(sPath, oCall)
        Return New XElement(TempUri + (sMethod & "Response"), New XElement(TempUri + (sMethod & "Result"), sResult))
    End Function

    ''' <summary>Appends a call, with the values it sends (not a definition's content), to requests.log.</summary>
    Private Sub Record(ByVal sPath As String, ByVal oCall As XElement)
        Dim oValues = oCall.Descendants().Where(Function(e) Not e.HasElements AndAlso e.Name.LocalName <> "Definition")
        File.AppendAllText(Path.Combine(msDataFolder, "requests.log"), sPath & " " & oCall.Name.LocalName & " " & String.Join(" ", oValues.Select(Function(e) e.Name.LocalName & "=" & e.Value)) & vbLf)
    End Sub

    ''' <summary>
    ''' SSRS's ReportService2010: the catalogue is the folder ssrs in the data folder, a catalogue
    ''' folder a folder and an item a file (a data source its definition, a report its RDL).
    ''' </summary>
    Private Function ReportServer(ByVal oCall As XElement) As XElement
        Dim ns As XNamespace = oCall.Name.Namespace
        Dim sCatalogue As String = Path.Combine(msDataFolder, "ssrs")
        Directory.CreateDirectory(sCatalogue)
        Dim oResponse As New XElement(ns + (oCall.Name.LocalName & "Response"))
        Select Case oCall.Name.LocalName
            Case "GetSystemPermissions"
                oResponse.Add(New XElement(ns + "Permissions", New XElement(ns + "Operation", "Create Folder"), New XElement(ns + "Operation", "Delete")))
            Case "DeleteItem"
                Dim sItem As String = Path.Combine(sCatalogue, oCall.Element(ns + "ItemPath").Value.TrimStart("/"c))
                If Directory.Exists(sItem) Then
                    Directory.Delete(sItem, True)
                ElseIf File.Exists(sItem) Then
                    File.Delete(sItem)
                Else
                    Throw New Exception("The item '" & oCall.Element(ns + "ItemPath").Value & "' cannot be found.")
                End If
            Case "CreateFolder", "CreateDataSource", "CreateCatalogItem"
                Dim sName As String = oCall.Elements().First(Function(e) e.Name.LocalName <> "ItemType").Value
                Dim sParent As String = Path.Combine(sCatalogue, oCall.Element(ns + "Parent").Value.TrimStart("/"c))
                Dim sItem As String = Path.Combine(sParent, sName)
                If Not Directory.Exists(sParent) Then Throw New Exception("The item '" & oCall.Element(ns + "Parent").Value & "' cannot be found.")
                If Directory.Exists(sItem) OrElse (File.Exists(sItem) AndAlso oCall.Element(ns + "Overwrite")?.Value <> "true") Then Throw New Exception("The item '" & sName & "' already exists.")
                Select Case oCall.Name.LocalName
                    Case "CreateFolder" : Directory.CreateDirectory(sItem)
                    Case "CreateDataSource" : File.WriteAllText(sItem, oCall.Element(ns + "Definition").ToString())
                    Case Else : File.WriteAllBytes(sItem, Convert.FromBase64String(oCall.Element(ns + "Definition").Value))
                End Select
            Case Else
                Throw New Exception("Unknown method: " & oCall.Name.LocalName)
        End Select
        Record("/ReportServer", oCall)
        Return oResponse
    End Function

    Private Function Envelope(ByVal oContent As XElement) As XDocument
        Return New XDocument(New XElement(SoapNs + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", SoapNs), New XElement(SoapNs + "Body", oContent)))
    End Function

    Private Sub Reply(ByVal oContext As HttpListenerContext, ByVal iStatus As Integer, ByVal oDocument As XDocument)
        Dim bytBody() As Byte = Encoding.UTF8.GetBytes(oDocument.Declaration?.ToString() & oDocument.ToString(SaveOptions.DisableFormatting))
        oContext.Response.StatusCode = iStatus
        oContext.Response.ContentType = "text/xml; charset=utf-8"
        oContext.Response.ContentLength64 = bytBody.Length
        oContext.Response.OutputStream.Write(bytBody, 0, bytBody.Length)
        oContext.Response.Close()
    End Sub

End Module
