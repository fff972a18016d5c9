Imports System.Net, System.Xml, System.Text
Imports System.IO
Imports JalleDex.modGeneral

''' <summary>
''' Sends one SMS, or asks for the remaining balance, through one of several SMS gateways;
''' credentials and sender come from the shared gSettings values. Send methods return an Integer
''' status code and balance methods return a number, or -1 when the query fails.
''' </summary>
Public Class CSMS

    ''' <summary>
    ''' Escapes the five XML special characters so settings and message text can sit inside element
    ''' content. The ampersand is replaced first so the entities added afterwards are not escaped
    ''' again: "a&lt;b&amp;c" becomes "a&amp;lt;b&amp;amp;c". Nothing becomes an empty string.
    ''' </summary>
    Private Shared Function XmlText(ByVal s As String) As String
        If s Is Nothing Then Return String.Empty
        Return s.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;").Replace("'", "&apos;")
    End Function

    'Clickatell
    Public Function SendCMOverClickatellXML(ByVal sSMSText As String, ByVal sSMSTo As String) As Integer

        ' 99 is the failure value; it changes to 1 only when the gateway accepts the message, and
        ' a caught exception sets 99 again.
        Dim nRet As Integer = 99
        Dim myWebResponse As HttpWebResponse

        Dim sxml As String
        Dim qt As String = """"

        ' The XML is built by string concatenation, so every value placed in it goes through
        ' XmlText first.
        sxml = "<?xml version=" + qt + "1.0" + qt + " encoding=" + qt + "utf-8" + qt + " ?>"

        sxml = sxml & "<clickAPI>" & vbCrLf
        sxml = sxml & "<sendMsg>" & vbCrLf
        sxml = sxml & "<api_id>" & XmlText(gSettings.sgOPCode) & "</api_id>" & vbCrLf
        sxml = sxml & "<user>" & XmlText(gSettings.sgOPUserId) & "</user>" & vbCrLf
        sxml = sxml & "<password>" & XmlText(gSettings.sgOPPassword) & "</password>" & vbCrLf
        sxml = sxml & "<from>" & XmlText(gSettings.sgOrigin) & "</from>" & vbCrLf
        sxml = sxml & "<to>" & XmlText(sSMSTo) & "</to>" & vbCrLf
        sxml = sxml & "<text>" & XmlText(sSMSText) & "</text>" & vbCrLf
        sxml = sxml & "</sendMsg>" & vbCrLf
        sxml = sxml & "</clickAPI>"

        ' The whole XML document is passed through HTTPPOSTEncode and then sent as the value of a
        ' single form field named data.
        sxml = HTTPPOSTEncode(sxml)
        Dim sURL As String = "https://api.clickatell.com/xml/xml"
        Try
            Dim req As HttpWebRequest = CType(WebRequest.Create(sURL), HttpWebRequest)
            req.Method = "POST"
            ' Timeout is in milliseconds, so a gateway that does not answer within 10 seconds
            ' raises an exception and the method returns 99.
            req.Timeout = 10000
            req.ContentType = "application/x-www-form-urlencoded"
            ' The body is encoded as ASCII, so any character left outside ASCII after
            ' HTTPPOSTEncode would be sent as '?'.
            Dim myByteArray() As Byte = Encoding.ASCII.GetBytes("data=" & sxml)
            req.ContentLength = myByteArray.Length
            Dim newStream As Stream = req.GetRequestStream
            newStream.Write(myByteArray, 0, myByteArray.Length)
            newStream.Close()
            myWebResponse = CType(req.GetResponse(), HttpWebResponse)
            ' Success needs both HTTP 202 Accepted and the text apiMsgId somewhere in the body,
            ' matched case-insensitively. A 202 without it still returns 99.
            If myWebResponse.StatusCode = HttpStatusCode.Accepted Then
                Dim ReceiveStream As Stream = myWebResponse.GetResponseStream()
                Dim encode As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")
                Dim sr As New StreamReader(ReceiveStream, encode)
                Dim sReturn As String = sr.ReadToEnd
                If InStr(1, sReturn, "apiMsgId", CompareMethod.Text) > 0 Then nRet = 1
            End If
        Catch exc As Exception
            nRet = 99
        Finally
            ' Runs on success and on failure, so the response is closed even when reading its body
            ' throws.
            If Not myWebResponse Is Nothing Then myWebResponse.Close()
        End Try

        Return nRet

    End Function

    ''' <summary>
    ''' Returns the Clickatell balance, or -1 when the request fails, the status is not 202, no line
    ''' contains ok, or the body has more than 20 lines.
    ''' </summary>
    Public Function ShowClickatellCredits() As Double

        Dim fCredits As Double = -1
        Dim myWebResponse As HttpWebResponse = Nothing

        Dim qt As String = """"

        Dim sxml As String
        sxml = "<?xml version=" + qt + "1.0" + qt + " encoding=" + qt + "utf-8" + qt + " ?>"
        sxml = sxml & "<clickAPI>" & vbCrLf
        sxml = sxml & "<getBalance>" & vbCrLf
        sxml = sxml & "<api_id>" & XmlText(gSettings.sgOPCode) & "</api_id>" & vbCrLf
        sxml = sxml & "<user>" & XmlText(gSettings.sgOPUserId) & "</user>" & vbCrLf
        sxml = sxml & "<password>" & XmlText(gSettings.sgOPPassword) & "</password>" & vbCrLf
        sxml = sxml & "</getBalance>" & vbCrLf
        sxml = sxml & "</clickAPI>"
        sxml = HTTPPOSTEncode(sxml)
        Dim sURL As String = "https://api.clickatell.com/xml/xml"

        Try
            Dim req As HttpWebRequest = CType(WebRequest.Create(sURL), HttpWebRequest)
            req.Method = "POST"
            req.Timeout = 10000
            req.ContentType = "application/x-www-form-urlencoded"
            Dim myByteArray() As Byte = Encoding.ASCII.GetBytes("data=" & sxml)
            req.ContentLength = myByteArray.Length
            Dim newStream As Stream = req.GetRequestStream
            newStream.Write(myByteArray, 0, myByteArray.Length)
            newStream.Close()
            myWebResponse = CType(req.GetResponse(), HttpWebResponse)
            If myWebResponse.StatusCode = HttpStatusCode.Accepted Then
                Dim ReceiveStream As Stream = myWebResponse.GetResponseStream()
                Dim encode As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")
                Dim sr As New StreamReader(ReceiveStream, encode)
                Dim sReturn As String
                Dim nCount As Integer
                ' Reads the body line by line. Only the last line containing ok, matched
                ' case-insensitively, sets the result.
                Do While sr.Peek() >= 0
                    sReturn = sr.ReadLine
                    If InStr(1, sReturn, "ok", CompareMethod.Text) > 0 Then
                        ' The strip removes only the characters <, space, >, / and lowercase o and
                        ' k. A line such as "<ok>42.5</ok>" is reduced to "42.5", and Val turns it
                        ' into 42.5.
                        Dim sValue As String = sReturn.Replace("<", "")
                        sValue = sValue.Replace(" ", "")
                        sValue = sValue.Replace(">", "")
                        sValue = sValue.Replace("/", "")
                        sValue = sValue.Replace("o", "")
                        sValue = sValue.Replace("k", "")
                        ' Val reads leading digits and stops at the first character it cannot use,
                        ' so text left over after the strip yields 0 or a partial number rather
                        ' than an exception.
                        fCredits = Val(sValue)
                    End If

                    nCount = nCount + 1
                    ' nCount grows once per line. The 21st line makes it 21 and forces -1, even if
                    ' a balance was already found on an earlier line.
                    If nCount > 20 Then
                        fCredits = -1
                        Exit Do
                    End If
                Loop
            End If
        Catch exc As Exception
            fCredits = -1
        Finally
            If Not myWebResponse Is Nothing Then myWebResponse.Close()
        End Try

        Return fCredits

    End Function

    'ASPSMS
    Public Function SendCMOverASPSMS(ByVal sSMSText As String, ByVal sSMSTo As String) As Integer

        Dim xr As XmlTextReader

        Dim resp As Net.WebResponse = Nothing

        Dim requestDoc As String
        Dim responseData As String
        ' nRet keeps 99 when an exception is caught, because the Catch block is empty.
        Dim nRet As Integer = 99

        ' Sending uses the xml2 host, and the balance query uses the xml1 host; both use port
        ' 5443.
        Dim url As String = "https://xml2.aspsms.com:5443/xmlsvr.asp"

        Try
            Dim request As Net.WebRequest = System.Net.HttpWebRequest.Create(url)
            request.Method = "POST"
            ' Unlike the Clickatell calls, the raw XML is posted as text/xml and encoded as UTF-8,
            ' with no form wrapping.
            request.ContentType = "text/xml"
            request.Timeout = 10000

            requestDoc = "<aspsms>" & vbCrLf
            requestDoc = requestDoc & "<Userkey>" & XmlText(gSettings.sgOPUserId) & "</Userkey>" & vbCrLf
            requestDoc = requestDoc & "<Password>" & XmlText(gSettings.sgOPPassword) & "</Password>" & vbCrLf
            requestDoc = requestDoc & "<Originator>" & XmlText(gSettings.sgOrigin) & "</Originator>" & vbCrLf
            requestDoc = requestDoc & "<Recipient>" & vbCrLf
            requestDoc = requestDoc & "<PhoneNumber>" & XmlText(sSMSTo) & "</PhoneNumber>" & vbCrLf
            requestDoc = requestDoc & "</Recipient>" & vbCrLf
            requestDoc = requestDoc & "<MessageData>" & XmlText(sSMSText) & "</MessageData>" & vbCrLf
            requestDoc = requestDoc & "<Action>SendTextSMS</Action>" & vbCrLf
            requestDoc = requestDoc & "</aspsms>"

            Dim encoding As New System.Text.UTF8Encoding
            Dim myByteArray() As Byte = encoding.GetBytes(requestDoc)

            request.ContentLength = myByteArray.Length
            Dim newStream As IO.Stream = request.GetRequestStream
            newStream.Write(myByteArray, 0, myByteArray.Length)
            newStream.Close()

            resp = request.GetResponse
            Dim myRespStream As IO.Stream = resp.GetResponseStream
            Dim myRespReader As New IO.StreamReader(myRespStream)
            responseData = myRespReader.ReadToEnd

            Dim stringRdr As New System.IO.StringReader(responseData)
            xr = New XmlTextReader(stringRdr)
            Dim nCount As Integer
            ' Walks the response nodes until the first ErrorCode element that has a text child.
            ' That text, converted with Val, becomes the return value, so the caller receives the
            ' gateway's own code.
            Do While (xr.Read())
                If xr.NodeType = XmlNodeType.Element And xr.Name = "ErrorCode" Then
                    ' This extra Read moves onto the element's child, which is expected to be its
                    ' text. This step is not counted in nCount.
                    xr.Read()
                    If xr.NodeType = XmlNodeType.Text Then
                        nRet = CInt(Val(xr.Value))
                        Exit Do
                    End If
                End If
                nCount = nCount + 1
                ' After 21 nodes without a usable ErrorCode the result is -1. A response that ends
                ' earlier without one leaves 99.
                If nCount > 20 Then
                    nRet = -1
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        Finally
            If Not resp Is Nothing Then resp.Close()
        End Try

        Return nRet


    End Function
    ''' <summary>
    ''' Returns the ASPSMS credit count, or -1 on an exception, an ErrorCode other than 1, or more
    ''' than 20 counted nodes.
    ''' </summary>
    Public Function ShowASPSMSCredits() As Double

        ' Starts at 0, so a response with neither ErrorCode nor Credits returns 0.
        Dim fCredits As Double

        Dim xr As XmlTextReader

        Dim resp As Net.WebResponse = Nothing

        Dim requestDoc As String
        Dim responseData As String

        Dim url As String = "https://xml1.aspsms.com:5443/xmlsvr.asp"

        Try
            Dim request As Net.WebRequest = System.Net.HttpWebRequest.Create(url)
            request.Method = "POST"
            request.ContentType = "text/xml"
            request.Timeout = 10000

            requestDoc = "<aspsms>" & vbCrLf
            requestDoc = requestDoc & "<Userkey>" & XmlText(gSettings.sgOPUserId) & "</Userkey>" & vbCrLf
            requestDoc = requestDoc & "<Password>" & XmlText(gSettings.sgOPPassword) & "</Password>" & vbCrLf
            requestDoc = requestDoc & "<Action>ShowCredits</Action>" & vbCrLf
            requestDoc = requestDoc & "</aspsms>"

            Dim encoding As New System.Text.UTF8Encoding
            Dim myByteArray() As Byte = encoding.GetBytes(requestDoc)

            request.ContentLength = myByteArray.Length
            Dim newStream As IO.Stream = request.GetRequestStream
            newStream.Write(myByteArray, 0, myByteArray.Length)
            newStream.Close()

            resp = request.GetResponse
            Dim myRespStream As IO.Stream = resp.GetResponseStream
            Dim myRespReader As New IO.StreamReader(myRespStream)
            responseData = myRespReader.ReadToEnd

            Dim stringRdr As New System.IO.StringReader(responseData)
            xr = New XmlTextReader(stringRdr)
            Dim nCount As Integer

            Do While (xr.Read())
                If xr.NodeType = XmlNodeType.Element And xr.Name = "ErrorCode" Then
                    xr.Read()
                    If xr.NodeType = XmlNodeType.Text Then
                        fCredits = Val(xr.Value)
                        ' An ErrorCode of 1 keeps the scan going. Any other value, including
                        ' non-numeric text that Val turns into 0, ends it with -1.
                        If fCredits <> 1 Then
                            fCredits = -1
                            Exit Do
                        End If
                    End If
                End If
                ' This check also runs after the ErrorCode branch on the same pass, but by then
                ' the reader sits on a text node, so it cannot match there. If ErrorCode 1 is read
                ' and no Credits text follows, the method returns 1.
                If xr.NodeType = XmlNodeType.Element And xr.Name = "Credits" Then
                    xr.Read()
                    If xr.NodeType = XmlNodeType.Text Then
                        fCredits = Val(xr.Value)
                        Exit Do
                    End If
                End If
                nCount = nCount + 1
                If nCount > 20 Then
                    fCredits = -1
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            fCredits = -1
        Finally
            If Not resp Is Nothing Then resp.Close()
        End Try

        Return fCredits

    End Function

    'zennetix
    Public Function SendCMOverZenneTix(ByVal sSMSText As String, ByVal sSMSTo As String) As Integer


        Dim websms As New com.zennetix.www.webservice

        Dim nRet As Integer
        Try
            nRet = websms.singlesms(gSettings.sgOPUserId, gSettings.sgOPPassword, sSMSTo, sSMSText)
        Catch ex As Exception
            nRet = -1
        End Try
        ' Any non-negative result from singlesms becomes 1. Negative results pass through
        ' unchanged, and an exception gives -1.
        If nRet >= 0 Then nRet = 1
        Return nRet

    End Function
    Public Function ShowZenneTixCredits() As Integer

        Dim nCredit As Integer
        Dim websms As New com.zennetix.www.webservice

        Try
            ' The checkCredits result is returned as is; only an exception is turned into -1.
            nCredit = websms.checkCredits(gSettings.sgOPUserId, gSettings.sgOPPassword)
        Catch ex As Exception
            nCredit = -1
        End Try

        Return nCredit

    End Function

    'own web service
    Public Function SendCMOverPelreLia(ByVal sSMSText As String, ByVal sSMSTo As String) As Integer

        Dim websms As New cx.ath.pelrelia.www.CMSendSMS
        Dim nRet As Integer
        Try
            ' The result of WS_SendSMS is returned unchanged. Only an exception is mapped to 99,
            ' matching the Clickatell failure code.
            nRet = websms.WS_SendSMS(sSMSText, gSettings.sgOrigin, sSMSTo, gSettings.sgOPPassword, gSettings.sgOPUserId, gSettings.sgOPCode)
        Catch ex As Exception
            nRet = 99
        End Try
        Return nRet

    End Function


End Class
