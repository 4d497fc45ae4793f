' Shared helpers, used without an instance, that strip and reverse text, cut strings into
' fixed-size pieces and join them again, swap selected accented characters for single-byte codes
' and back, convert between hex text, byte arrays, packed binary strings and numbers, and resolve
' host names to IPv4 text. Several methods form counterpart pairs: StringSplit and StringMerge,
' the two directions of AdaptCharacter, string2hex and hex2string, and String2Byte and
' Byte2String. OnlyServer builds on getIPAddress, and dec2longstring chains hex2string, hex2dec
' and Mirror. No state is shared; results depend only on the arguments, plus DNS, the clock or the
' current directory where those are read.
Imports System.Math
Imports System.Web
Imports System.IO

Public Class clsGeneral

    ''' <summary>
    ''' Direction codes for AdaptCharacter; any other value copies every character through
    ''' unchanged.
    ''' </summary>
    Public Const COMP2BP As Integer = 0
    Public Const BP2COMP As Integer = 1


    Public Shared Function Mytrim(ByVal strInput As String) As String

        Dim strOutput As String = ""
        Dim lInt As Long
        Dim strAktChar As String

        For lInt = 1 To Len(strInput)
            strAktChar = Mid(strInput, lInt, 1)
            ' Drops every character whose code is 32 or lower, inner blanks included, so " a b "
            ' gives "ab".
            If Asc(strAktChar) > 32 Then
                strOutput = strOutput & strAktChar
            End If
        Next

        Return strOutput

    End Function


    ' Works for ip-addresses AND Hostnames
    Public Shared Function getIPAddress(ByVal strhostname As String) As String

        Dim arrTXT() As String

        arrTXT = Split(strhostname, ".")

        ' Is it an IP-Address: four parts that, without the dots, read as a number
        If UBound(arrTXT) = 3 AndAlso IsNumeric(Replace(strhostname, ".", "")) Then 'IP-Address
            getIPAddress = Trim(strhostname)
        Else
            ' Stays the result when the lookup throws or the host has no IPv4 address, because
            ' calling ToString on the Nothing from Array.Find throws into the empty Catch.
            getIPAddress = "0.0.0.0"
            Try
                Dim ipEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(strhostname)
                ' The first IPv4 address, the only kind that the callers can use.
                getIPAddress = Array.Find(ipEntry.AddressList, Function(a) a.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork).ToString()

            Catch
            End Try
        End If

    End Function


    Public Shared Function Mirror(ByVal strInput As String) As String

        Dim strOutput As String
        Dim intInd As Short

        strOutput = ""

        ' Builds the reversed string one character at a time from the end; an empty input gives
        ' "".
        For intInd = Len(strInput) To 1 Step -1

            strOutput = strOutput & Mid(strInput, intInd, 1)

        Next

        Return strOutput

    End Function

    Public Shared Function IsFile(ByVal strFileName As String) As Boolean

        Dim objFolder As New System.IO.DirectoryInfo(System.IO.Path.GetFullPath("."))
        Dim objFiles As System.IO.FileSystemInfo

        IsFile = False
        ' Any file or directory in the current working directory that matches the name or wildcard
        ' pattern sets the result to True.
        For Each objFiles In objFolder.GetFileSystemInfos(strFileName)

            IsFile = True
        Next


    End Function

#Region "Adaptation"

    Public Shared Function StringMerge(ByVal SmallStrings() As String) As String
        Dim lngIndex As Long
        Dim strResult As String

        strResult = ""


        ' Concatenates in array order, which undoes StringSplit.
        For lngIndex = LBound(SmallStrings) To UBound(SmallStrings)
            strResult = strResult & SmallStrings(lngIndex)
        Next
        StringMerge = strResult
    End Function

    Public Shared Function StringSplit(ByVal LargeString As String, ByVal PackageSize As Long) As String()
        Dim strSmallStrings() As String
        Dim lngIndex As Integer
        Dim lngMaxIndex As Integer
        Dim lngCurrentSplitStartpos As Integer

        If PackageSize <= 0 Then
            ReDim strSmallStrings(0)
            strSmallStrings(0) = LargeString
            Return strSmallStrings
        Else
            ' For 10 characters in packages of 4, Int(2.5)=2 and 10 Mod 4 is not 0, giving indexes
            ' 0 to 2 for "1-4", "5-8" and "9-10"; for 8 characters the exact fit drops the extra
            ' index, leaving two pieces.
            lngMaxIndex = Int(Len(LargeString) / PackageSize)
            If Len(LargeString) Mod PackageSize = 0 Then lngMaxIndex = lngMaxIndex - 1
            ' An empty input makes the top index -1, which gives an empty array.
            ReDim strSmallStrings(lngMaxIndex)

            For lngIndex = 0 To lngMaxIndex
                ' Pieces start at 1, 1+PackageSize and so on; Mid returns only what is left for
                ' the last piece.
                lngCurrentSplitStartpos = 1 + PackageSize * lngIndex

                strSmallStrings(lngIndex) = Mid(LargeString, lngCurrentSplitStartpos, PackageSize)
            Next
        End If
        StringSplit = strSmallStrings

    End Function

    Public Shared Function AdaptCharacter(ByVal gotString As String, ByVal direction As Integer) As String
        ' direction: COMP2BP vice versa BP2COMP

        Dim resultString As String
        Dim xaktchar As String
        Dim xadaptchar As String
        Dim intInd As Integer

        AdaptCharacter = gotString
        ' Empty input is returned as it is.
        If Len(gotString) <= 0 Then Exit Function

        resultString = ""

        For intInd = 1 To Len(gotString)
            xaktchar = Mid(gotString, intInd, 1)
            xadaptchar = xaktchar
            If direction = COMP2BP Then

                ' individual adaptation
                Select Case xaktchar
                    Case "ö", "Ö"
                        xadaptchar = Chr(239)
                    Case "ñ", "Ñ"
                        xadaptchar = Chr(238)
                    Case "ä"
                        xadaptchar = Chr(225)
                    Case "ü"
                        xadaptchar = Chr(245)
                    Case "å"
                        xadaptchar = Chr(209)
                    Case "Å"
                        xadaptchar = Chr(210)
                    Case "Ä"
                        xadaptchar = Chr(211)
                    Case "Ü"
                        xadaptchar = Chr(212)
                    Case "æ"
                        xadaptchar = Chr(213)
                    Case "Æ"
                        xadaptchar = Chr(214)
                    Case "Ä"
                        xadaptchar = Chr(215)
                    Case "ß"
                        ' This is the only case that makes the output longer than the input.
                        xadaptchar = "ss"
                End Select

            End If
            If direction = BP2COMP Then

                ' individual de-adaptation

                Select Case Asc(xaktchar)
                    ' Each code back to its character; any code not listed passes through
                    ' unchanged.
                    Case 239
                        xadaptchar = "ö"
                    Case 238
                        xadaptchar = "ñ"
                    Case 225
                        xadaptchar = "ä"
                    Case 245
                        xadaptchar = "ü"
                    Case 209
                        xadaptchar = "å"
                    Case 210
                        xadaptchar = "Å"
                    Case 211
                        xadaptchar = "Ä"
                    Case 212
                        xadaptchar = "Ü"
                    Case 213
                        xadaptchar = "æ"
                    Case 214
                        xadaptchar = "Æ"
                    Case 215
                        xadaptchar = "Ä"
                    Case 220
                        xadaptchar = "Ö"

                End Select
            End If

            ' Characters without a case above keep their own value, so plain ASCII text is
            ' unchanged in both directions.
            resultString = resultString & xadaptchar
        Next

        AdaptCharacter = resultString
    End Function

#End Region

#Region "Numeric Convert"

    Public Shared Function IPAddress2Long(ByVal strIPAddress As String) As Long

        Dim arrIntegers() As String
        Dim lngResult As Long

        lngResult = 0
        Try
            arrIntegers = Split(strIPAddress, ".")

            ' Anything that is not four dot-separated parts, or has an octet above 255, returns 0.
            If Not (UBound(arrIntegers) = 3) Then GoTo DefaultExit
            ' Check if there are values > 255
            If Val(arrIntegers(0)) > 255 Then GoTo DefaultExit
            If Val(arrIntegers(1)) > 255 Then GoTo DefaultExit
            If Val(arrIntegers(2)) > 255 Then GoTo DefaultExit
            If Val(arrIntegers(3)) > 255 Then GoTo DefaultExit

            lngResult = lngResult + Val(arrIntegers(3)) * 256 ^ 3
            lngResult = lngResult + Val(arrIntegers(2)) * 256 ^ 2
            lngResult = lngResult + Val(arrIntegers(1)) * 256 ^ 1
            lngResult = lngResult + Val(arrIntegers(0)) * 256 ^ 0

        Catch
        End Try

DefaultExit:
        Return lngResult
    End Function

    Public Shared Function String2Byte(ByVal strBasis As String) As Byte()

        Dim strArrString() As Char
        Dim arrbytes() As Byte
        Dim intInd As Integer

        strArrString = strBasis.ToCharArray
        ' An empty string gives UBound -1, so the array is empty; each element takes the Asc code
        ' of one character.
        ReDim arrbytes(UBound(strArrString))

        For intInd = 0 To UBound(strArrString)
            arrbytes(intInd) = Asc(strArrString(intInd))
        Next
        Return arrbytes

    End Function

    Public Shared Function Byte2String(ByVal bytes() As Byte) As String
        Dim intInd As Integer
        Dim strResult As String
        strResult = ""
        For intInd = 0 To UBound(bytes)
            ' Chr turns each byte back into a character, which undoes String2Byte.
            strResult = strResult & Chr(bytes(intInd))
        Next
        Return strResult
    End Function

#End Region


    Public Shared Function OnlyServer(ByVal strComputer As String) As String


        Dim myresult As String
        Dim intPosOfMark As Integer


        'does the Connection string exists
        intPosOfMark = InStr(strComputer, "!")
        ' Without a "!" the whole name is resolved; with a mark after the first character, only
        ' the text before it is, so "host!extra" resolves "host".
        myresult = getIPAddress(UCase(strComputer))

        If intPosOfMark > 1 Then
            myresult = getIPAddress(UCase(Left(strComputer, intPosOfMark - 1)))
        End If

        Return myresult

    End Function


    Public Shared Function dec2longstring(ByVal dezimalzahl As Integer) As String

        Dim result As String
        Dim maxlen As Short

        maxlen = 4
        ' Hex gives up to 8 digits, which are padded on the left to 8: 258 becomes "00000102",
        ' then the four characters 0, 0, 1, 2, which Mirror reverses to 2, 1, 0, 0 so the low byte
        ' comes first.
        result = Hex(dezimalzahl)

        result = New String("0", 2 * maxlen - Len(result)) & result

        Return Mirror(hex2string(result))

    End Function


    Public Shared Function hex2string(ByVal strInput As String) As String

        Dim intInd As Short, strAktChar As String
        Dim result As String
        Dim clearString As String

        clearString = ""

        strInput = Trim(strInput)
        For intInd = 1 To Len(strInput)
            strAktChar = Mid(strInput, intInd, 1)
            ' Blanks between digits are dropped, so the spaced output of string2hex can be read
            ' back.
            If Len(Trim(strAktChar)) > 0 Then clearString = clearString & strAktChar
        Next

        ' Now calculate the String
        result = ""

        For intInd = 1 To Len(clearString) Step 2
            ' Each pair of digits becomes one character; with an odd count, the last single digit
            ' is converted alone.
            result = result & Chr(hex2dec(Mid(clearString, intInd, 2)))
        Next

        Return result

    End Function


    Public Shared Function hex2dec(ByVal strInput As String) As Integer

        Dim intInd As Short, lngMultipl As Integer, strAktChar As String, flag As Short
        Dim trymult As Short
        Dim intMaxLen As Short
        Dim result As Integer


        lngMultipl = 1
        result = 0
        strInput = Trim(strInput)
        intMaxLen = Len(strInput)

        ' Reads from the right, and the multiplier grows only on a hex digit: "1F" gives 15 + 1*16
        ' = 31, and "1G2" skips the G and gives 18.
        For intInd = intMaxLen To 1 Step -1

            flag = 0
            strAktChar = UCase(Mid(strInput, intInd, 1))
            Select Case strAktChar

                Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0"
                    trymult = Val(strAktChar)
                Case "A" : trymult = 10
                Case "B" : trymult = 11
                Case "C" : trymult = 12
                Case "D" : trymult = 13
                Case "E" : trymult = 14
                Case "F" : trymult = 15
                Case Else : flag = -1

            End Select

            If flag = 0 Then
                result = result + lngMultipl * trymult
                lngMultipl = lngMultipl * 16
            End If
        Next

        Return result

    End Function

    ' Converts a String to Hexadecimal Values

    Public Shared Function string2hex(ByVal strInput As String) As String

        Dim intInd As Short, strHex As String
        Dim result As String

        result = ""

        ' Now calculate the String

        For intInd = 1 To Len(strInput)

            strHex = Hex(Asc(Mid(strInput, intInd, 1)))
            ' Pads to two digits and adds a trailing space after every pair: "AB" gives "41 42 ".
            If Len(strHex) = 1 Then strHex = "0" & strHex
            result = result & strHex & " "

        Next

        Return result

    End Function

    Public Shared Function journal_getdiffdate(ByVal startdate As String) As String

        Dim result As String, antwort As Double

        ' DateDiff parses the start text as a date; a start time later than now returns the
        ' dashes.
        antwort = DateDiff("s", startdate, Now())

        If antwort < 0 Then Return "-----"

        ' Whole hours, then minutes and seconds, whatever the time format: 30 seconds give
        ' "00:00:30", 25 hours "25:00:00".
        result = Format(Int(antwort / 3600), "00") & Format(TimeSerial(0, 0, antwort), ":mm:ss")

        Return Trim(result)

    End Function


    Public Shared Function fixlen(ByVal mystring As String, ByVal mylen As Integer, Optional ByVal myfillchar As String = " ", Optional ByVal leadingTrue As Boolean = False) As String

        Dim xfillchar As String

        ' The fill must be exactly one character, or a space is used.
        If Len(myfillchar) = 1 Then xfillchar = myfillchar Else xfillchar = " "

        On Error Resume Next

        If leadingTrue Then
            ' Pads up to mylen on the left or the right: fixlen("7", 3, "0", True) gives "007".
            fixlen = New String(xfillchar, mylen - Len(mystring)) & mystring
        Else
            fixlen = mystring & New String(xfillchar, mylen - Len(mystring))
        End If

    End Function


    Public Shared Function decrypt(ByVal chars As String) As String

        On Error Resume Next

        Dim intAktChar As Integer
        Dim strResult As String
        Dim crypt As Integer

        strResult = ""
        crypt = 1

        For intAktChar = 1 To Len(chars)
            ' The counter runs 1 to 5 and starts again, so the codes rise by 5, 4, 3, 2, 1, 5 and
            ' so on: "FFFFFF" gives "KJIHGK".
            If crypt > 5 Then crypt = 1
            strResult = strResult & Chr(Asc(Mid(chars, intAktChar, 1)) + 6 - crypt)

            crypt = crypt + 1
        Next

        Return strResult

    End Function

    ' --- Motorola to Intel
    Public Shared Function string2dec(ByVal strInput As String) As Long

        On Error Resume Next

        Dim intInd As Integer
        Dim mult As Long
        Dim result As Long

        mult = 1
        result = 0

        ' The last character is the least significant byte: two characters with codes 1 and 2 give
        ' 1*256 + 2 = 258.
        For intInd = Len(strInput) To 1 Step -1
            result = result + (mult * Asc(Mid(strInput, intInd, 1)))
            mult = mult * 256
        Next

        string2dec = result

    End Function
End Class
