Option Strict Off
Option Explicit On 
Imports System.Threading
Imports System
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Data.SqlServerCe

Module modGeneral
    'Dataset and tables
    Friend dsetDB As DataSet
    Friend daptProducts As SqlCeDataAdapter
    Friend daptCategories As SqlCeDataAdapter
    'Settings, Registry and Outlook globals
    Public gSettings As CSettings          'All user settings
    Public gRegistry As UtilRegistry        'Handles registry entries
    Public gsOutlookMobile As String        'Use this string as third party queue, OUTLOOKMobile
    Public gbGotInternet As Boolean = False 'Use only after this is true
    ''' <summary>
    ''' Result of the reachability check in GotInternet: 0 while the check is pending or has not
    ''' run, 1 when the request returned HTTP OK, 2 when it threw. It is written from a background
    ''' thread, so readers poll it after calling doCreateGotInternet.
    ''' </summary>
    Public giGotInternet As Integer = 0     'Do not use until Not 0


    ''' <summary>
    ''' Loopback address, seen as the device's own address when no host network is attached.
    ''' </summary>
    Const Home As String = "127.0.0.1"               'This is the home ip address, used to see if we are cradled

    'Determine if we are cradled and synching over ActiveSync
    '***************************************************************
    '* IsDeviceCradled returns a CradleResult value                *
    '* - Uncradled if the device address = home                    *
    '* - Cradled if the device address is not home                 *
    '* - WebException or OtherException on error                   *
    '***************************************************************
    Public Function IsDeviceCradled() As CradleResult
        Try
            Dim sAddress As String
            Dim sHostName As String = Dns.GetHostName()
            Dim hostEntry As IPHostEntry = Dns.GetHostByName(sHostName)
            sAddress = hostEntry.AddressList(0).ToString()
            If sAddress <> IPAddress.Parse(Home).ToString() Then
                Return CradleResult.Cradled
            End If
            Return CradleResult.Uncradled
        Catch exWeb As WebException
            Return CradleResult.WebException
        Catch ex As Exception
            Return CradleResult.OtherException
        End Try
    End Function

    ''' <summary>
    ''' Resets giGotInternet to 0 before the thread starts, so a reader never sees a result left
    ''' from an earlier check; the call returns at once and the outcome appears later in
    ''' giGotInternet.
    ''' </summary>
    Public Sub doCreateGotInternet()
        Dim tsStart As New ThreadStart(AddressOf GotInternet)
        Dim thdInternet As New Thread(tsStart)
        giGotInternet = 0
        thdInternet.Start()
    End Sub

    ''' <summary>
    ''' Keeps ASCII digits (48-57) and letters (65-90, 97-122), turns a space into "+", and writes
    ''' every other character as "%" plus its code in lowercase hex with at least two digits; for
    ''' example "a b/" becomes "a+b%2f". VB's And binds tighter than Or, so the test reads as three
    ''' separate ranges.
    ''' </summary>
    Public Function UrlEncode(ByVal instring As String) As String
        Dim iChar As Integer
        Dim srIn As New StringReader(instring)
        Dim swOut As New StringWriter
        iChar = srIn.Read()
        Do While iChar <> -1
            If iChar > 47 And iChar < 58 Or iChar > 64 And iChar < 91 Or iChar > 96 And iChar < 123 Then
                swOut.Write(ChrW(iChar))
            ElseIf iChar = 32 Then
                swOut.Write("+"c)
            Else
                swOut.Write("%{0:x2}", iChar)
            End If
            iChar = srIn.Read()
        Loop
        Return swOut.ToString()
    End Function

    ''' <summary>
    ''' Runs on the thread started by doCreateGotInternet and blocks until the server answers or the
    ''' request fails; any exception, including a timeout, sets the flag to 2.
    ''' </summary>
    Public Sub GotInternet()
        Try
            Dim request As HttpWebRequest = CType(WebRequest.Create("http://xml1.aspsms.com:5061/xmlsvr.asp"), HttpWebRequest)
            Dim response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
            request.Abort()
            If response.StatusCode = HttpStatusCode.OK Then
                giGotInternet = 1
            End If
        Catch exWeb As WebException
            giGotInternet = 2
        Catch ex As Exception
            giGotInternet = 2
        End Try
    End Sub

    ''' <summary>
    ''' Backslashes are removed before encoding, then "%2f" is turned back into "/", which relies on
    ''' UrlEncode writing lowercase hex; for example "a\b/c d" becomes "ab/c+d".
    ''' </summary>
    Public Function HTTPPOSTEncode(ByVal strPost As String) As String
        strPost = Replace(strPost, "\", "")
        strPost = UrlEncode(strPost)
        strPost = Replace(strPost, "%2f", "/")
        Return strPost
    End Function

    Public Function IsWebAccessible(ByVal iAlt As Integer) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Unpacks a hex string of 7-bit characters. For each hex pair the second digit is read before
    ''' the first and each digit's bits come lowest first, so every byte lands in the bit string
    ''' lowest bit first, and the string is then cut into 7-bit groups. Only uppercase 0-9 and A-F
    ''' add bits, and empty input returns Nothing. Example: "C8" gives bits "00010011", so "0001001"
    ''' yields "H" (72) and the leftover "1" yields "@" (64).
    ''' </summary>
    Public Function OctetsToSeptets(ByVal hexStr As String) As String
        Dim sBits As String = ""
        Dim i As Integer
        Dim sResult As String
        For i = 1 To hexStr.Length Step 2
            sBits &= hexToBits(CChar(Mid(hexStr, i + 1, 1)))
            sBits &= hexToBits(CChar(Mid(hexStr, i, 1)))
        Next
        For i = 1 To sBits.Length Step 7
            sResult &= ConvertToChar(Mid(sBits, i, 7))
        Next
        Return sResult
    End Function

    ''' <summary>
    ''' Reads the bits lowest first, the first character worth 1 and the seventh 64; a group shorter
    ''' than 7 is padded with leading zeros, which moves its bits to the high positions.
    ''' </summary>
    Public Function ConvertToChar(ByVal bitStr As String) As Char
        Dim i As Integer
        For i = bitStr.Length + 1 To 7
            bitStr = "0" & bitStr
        Next
        Dim iValue As Integer
        For i = 0 To 6
            iValue = CInt(iValue + CDbl(Mid(bitStr, i + 1, 1)) * 2 ^ i)
        Next
        Return Chr(iValue)
    End Function

    ''' <summary>
    ''' Packs characters into a hex string: each character code becomes bits lowest first, the bits
    ''' are joined, and every 8-bit slice is written high digit first. Example: "H" (72) gives
    ''' "0001001", the high digit comes from "001" padded to "0010" (4) and the low digit from
    ''' "0001" (8), giving "48". The bytes array has 161 slots, so a longer input throws
    ''' IndexOutOfRangeException, and empty input returns Nothing.
    ''' </summary>
    Public Function septetsToOctets(ByVal str As String) As String
        Dim bytes(160) As Byte
        Dim sResult As String
        Dim i As Integer
        Dim sBits As String = ""
        For i = 0 To str.Length - 1
            bytes(i) = CByte(Asc(Mid(str, i + 1, 1)))
            sBits &= byteToBits(bytes(i))
        Next
        For i = 1 To sBits.Length Step 8
            sResult &= bitsToHex(Mid(sBits, i + 4, 4))
            sResult &= bitsToHex(Mid(sBits, i, 4))
        Next
        Return sResult
    End Function

    ''' <summary>
    ''' Builds the bits lowest first by repeated Mod 2 and integer division, then appends zeros up
    ''' to 7 characters; 72 gives "0001001", and codes of 128 or more give 8 bits.
    ''' </summary>
    Public Function byteToBits(ByVal num As Byte) As String
        Dim i As Integer
        Dim sBits As String
        Do While num / 2 <> 0
            sBits &= CStr(num Mod 2)
            num = num \ 2
        Loop
        If num = 1 Then
            sBits = "1" & sBits
        End If
        For i = sBits.Length + 1 To 7
            sBits &= "0"
        Next
        Return sBits
    End Function

    ''' <summary>
    ''' Uses the same lowest-first order: the first character weighs 1 and the fourth 8, and a short
    ''' input is padded with trailing zeros, so "001" reads as 4.
    ''' </summary>
    Public Function bitsToHex(ByVal str As String) As Char
        Dim cHex As Char
        Dim i As Integer
        For i = str.Length + 1 To 4
            str &= "0"
        Next
        Dim iValue As Integer = CInt(CDbl(Mid(str, 1, 1)) * 1)
        iValue = CInt(iValue + CDbl(Mid(str, 2, 1)) * 2)
        iValue = CInt(iValue + CDbl(Mid(str, 3, 1)) * 4)
        Select Case CInt(iValue + CDbl(Mid(str, 4, 1)) * 8)
            Case 0
                cHex = "0"c
            Case 1
                cHex = "1"c
            Case 2
                cHex = "2"c
            Case 3
                cHex = "3"c
            Case 4
                cHex = "4"c
            Case 5
                cHex = "5"c
            Case 6
                cHex = "6"c
            Case 7
                cHex = "7"c
            Case 8
                cHex = "8"c
            Case 9
                cHex = "9"c
            Case 10
                cHex = "A"c
            Case 11
                cHex = "B"c
            Case 12
                cHex = "C"c
            Case 13
                cHex = "D"c
            Case 14
                cHex = "E"c
            Case 15
                cHex = "F"c
        End Select
        Return cHex
    End Function

    ''' <summary>
    ''' Inverse of bitsToHex for one digit, e.g. "C" (12) gives "0011"; lowercase or other
    ''' characters match no case and return Nothing, which adds nothing when concatenated.
    ''' </summary>
    Public Function hexToBits(ByVal hexChar As Char) As String
        Dim sBits As String
        Select Case hexChar
            Case "0"c
                sBits = "0000"
            Case "1"c
                sBits = "1000"
            Case "2"c
                sBits = "0100"
            Case "3"c
                sBits = "1100"
            Case "4"c
                sBits = "0010"
            Case "5"c
                sBits = "1010"
            Case "6"c
                sBits = "0110"
            Case "7"c
                sBits = "1110"
            Case "8"c
                sBits = "0001"
            Case "9"c
                sBits = "1001"
            Case "A"c
                sBits = "0101"
            Case "B"c
                sBits = "1101"
            Case "C"c
                sBits = "0011"
            Case "D"c
                sBits = "1011"
            Case "E"c
                sBits = "0111"
            Case "F"c
                sBits = "1111"
        End Select
        Return sBits
    End Function

    ''' <summary>
    ''' Swaps the characters of each pair; for example "12345" is padded to "12345F" and becomes
    ''' "2143F5". The swap works on ASCII bytes, so each character is taken as one byte.
    ''' </summary>
    Public Function FormatPhone(ByVal num As String) As String
        Dim i As Integer
        'An odd count of digits is filled with F, so that every digit has its pair
        If num.Length Mod 2 = 1 Then num &= "F"
        Dim bytes As Byte() = Encoding.ASCII.GetBytes(num)
        For i = 0 To num.Length - 1 Step 2
            Dim bTemp As Byte
            bTemp = bytes(i)
            bytes(i) = bytes(i + 1)
            bytes(i + 1) = bTemp
        Next
        Return ByteArrayToString(bytes)
    End Function

    Public Function ByteArrayToString(ByVal BA As Byte()) As String
        Dim enc As New ASCIIEncoding
        Return enc.GetString(BA, 0, BA.Length)
    End Function

    ''' <summary>
    ''' Chooses iAdd from 0-10 (0 becomes 4) and iSub from 0-5 with Rnd, shifts each character code
    ''' by iAdd - iSub, builds the result in reverse order, and wraps it in Chr(iAdd) and Chr(iSub)
    ''' so fcnDecrpt can read the shift back. Example: "AB" with iAdd 4 and iSub 1 gives Chr(4)
    ''' &amp; "ED" &amp; Chr(1).
    ''' </summary>
    Public Function fcnEncrypt(ByVal valToEncrpt As String) As String
        Dim sEncrypted As String
        If valToEncrpt.Length = 0 Then
            Return ""
        Else
            Dim i, iAdd, iSub As Integer
            Dim sValue As String = valToEncrpt
            iAdd = CInt(Math.Round(Rnd(9) * 10))
            iSub = CInt(Math.Round(Rnd(9) * 5))
            If iAdd = 0 Then
                iAdd = 4
            End If
            For i = 1 To Len(sValue)
                sEncrypted = Chr(Asc(Mid(sValue, i, 1)) + iAdd - iSub) & sEncrypted
            Next
            Return Chr(iAdd) & sEncrypted & Chr(iSub)
        End If
    End Function

    ''' <summary>
    ''' Reads the shift from the first and last characters, drops them, subtracts iAdd - iSub from
    ''' each code and prepends again, which undoes the reversal, so the fcnEncrypt example returns
    ''' "AB". A one-character input gives Mid a length of -1 and throws.
    ''' </summary>
    Public Function fcnDecrpt(ByVal valToDecrpt As String) As String
        Dim i, iAdd, iSub As Integer
        Dim sDecrypted As String
        Dim sValue As String = valToDecrpt
        If valToDecrpt.Length = 0 Then
            Return ""
        Else
            iAdd = Asc(Left(sValue, 1))
            iSub = Asc(Right(sValue, 1))
            sValue = Mid(sValue, 2, Len(sValue) - 2)
            For i = 1 To Len(sValue)
                sDecrypted = Chr(Asc(Mid(sValue, i, 1)) - iAdd + iSub) & sDecrypted
            Next
            Return sDecrypted
        End If
    End Function

    ''' <summary>
    ''' Only the length is checked: after spaces are removed exactly seven characters must remain,
    ''' whatever they are, so "123 4567" and "abc defg" both pass.
    ''' </summary>
    Public Function CheckSerial(ByVal sSerial As String) As Boolean
        Dim bValid As Boolean = False
        Dim sClean As String = sSerial.Replace(" ", "")
        If sClean.Length = 7 Then
            bValid = True
        End If
        Return bValid
    End Function

    ''' <summary>
    ''' Returned by IsDeviceCradled; the two exception values separate a WebException from any other
    ''' failure.
    ''' </summary>
    Public Enum CradleResult
        Cradled = 0
        Uncradled = 1
        WebException = 2
        OtherException = 3
    End Enum


End Module
