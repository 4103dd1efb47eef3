' Shared helpers that turn strings into numbers, booleans and dates, join and split
' comma-separated stereotype lists, pull text from between two markers, and coerce a value to the
' type a repository field expects. Most functions catch their own exceptions, report them through
' VELVIVANLogForm and return a default such as 0, False, "" or Nothing. Callers must therefore
' test for those defaults rather than catch errors. Dates are written and read with the same
' dateFormatString and the invariant culture, so convertDateToString and convertstringtodate
' round-trip. The stereotype parsers accept two layouts: plain comma-separated names, or names
' each wrapped in square brackets.
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports System
Imports System.Xml.XPath
Imports System.Reflection
Imports System.Globalization
Imports System.Collections.Specialized
Imports System.Media
Imports System.ComponentModel.Design
Imports PririLia


Public Module TypeConversions
    ''' <summary>
    ''' The target kinds accepted by ConvertItemToCorrectFormatForEA; any other value reaches Case
    ''' Else there and yields Nothing.
    ''' </summary>
    Public Enum EATypes
        EAString = 1
        EADate = 2
        EALong = 3
        EABoolean = 4
        EAShort = 5
    End Enum
    ''' <summary>
    ''' Shared by the date writer and reader below: 24-hour time first, then day, month and
    ''' four-digit year. Changing it stops convertstringtodate from reading strings already stored
    ''' in the old layout.
    ''' </summary>
    Friend Const dateFormatString As String = "HH:mm:ss dd/MM/yyyy"

    ''' <summary>
    ''' An empty string, or Nothing, which VB compares equal to "", returns 0 directly. Non-numeric
    ''' or out-of-range text is reported and falls through to Return Nothing, which is 0 for
    ''' Integer. A failure therefore looks the same as an input of "0".
    ''' </summary>
    Public Function convert2Int32(ByVal pVal As String) As Integer
        Try
            If pVal = "" Then
                Return 0
            Else
                Dim p1 As Integer = Convert.ToInt32(pVal)
                Return p1
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("VelriNex Type Conversion convert2Integer exception", ex.ToString)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The four common spellings return without an exception. Anything else goes to CBool, which
    ''' also accepts numeric text such as "0" (False) or "5" (True). Unparseable text is reported
    ''' and leaves the preset False.
    ''' </summary>
    Public Function convert2Boolean(ByVal pString As String) As Boolean
        convert2Boolean = False
        Try
            If pString = "True" Or pString = "true" Then Return True
            If pString = "False" Or pString = "false" Then Return False
            convert2Boolean = CBool(pString)
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Function
    ''' <summary>
    ''' The preset 0 is what a failed conversion returns. For example, "40000" overflows Short, is
    ''' reported, and yields 0.
    ''' </summary>
    Public Function convert2Int16(ByVal pString As String) As Short
        convert2Int16 = 0
        Try
            convert2Int16 = Convert.ToInt16(pString)
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Function
    ''' <summary>
    ''' Only text from 0 to 255 converts; "256" or "-1" raises, is reported, and returns 0.
    ''' </summary>
    Public Function convert2Byte(ByVal pString As String) As Byte
        convert2Byte = 0
        Try
            convert2Byte = Convert.ToByte(pString)
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Function
    ''' <summary>
    ''' The four format helpers differ only in direction and format name. GetFieldFromFormat turns
    ''' RTF or plain text into the repository's field form, and GetFormatFromField does the reverse.
    ''' None of them catch exceptions, so repository errors reach the caller.
    ''' </summary>
    Public Function convertRTF2EA(ByVal pRepository As EA.Repository, ByVal pRTFString As String) As String
        Return pRepository.GetFieldFromFormat("RTF", pRTFString)
    End Function
    Public Function ConvertEA2RTF(ByVal pRepository As EA.Repository, ByVal pEAString As String) As String
        Return pRepository.GetFormatFromField("RTF", pEAString)
    End Function
    Public Function convertTX2EA(ByVal pRepository As EA.Repository, ByVal pTXTString As String) As String
        Return pRepository.GetFieldFromFormat("TXT", pTXTString)
    End Function
    Public Function ConvertEA2TXT(ByVal pRepository As EA.Repository, ByVal pEAString As String) As String
        Return pRepository.GetFormatFromField("TXT", pEAString)
    End Function
    ''' <summary>
    ''' Each item is appended with a trailing comma and the last comma is cut with Mid, so
    ''' ["a","b","c"] gives "a,b,c". A Nothing or empty list returns "", and so does an exception.
    ''' </summary>
    Public Function ConvertArrayOfStereotypesIntoString(ByVal pStereotypes As ArrayList) As String
        If pStereotypes IsNot Nothing Then
            Try
                Dim stereotypeString As String = ""
                Dim astring As String
                If pStereotypes IsNot Nothing Then
                    If pStereotypes.Count > 0 Then
                        For Each astring In pStereotypes
                            stereotypeString = stereotypeString & astring & ","
                        Next
                        If Len(stereotypeString) > 0 Then
                            Return Mid(stereotypeString, 1, Len(stereotypeString) - 1)
                        End If
                    End If
                End If
                Return stereotypeString
            Catch ex As Exception
                VELVIVANLogForm.reportException("VelriNex Type Conversion  - ConvertArrayOfStereotypesIntoString exception", ex.ToString)
            End Try
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Empty or Nothing input gives an empty list. Otherwise each comma-separated piece is kept as
    ''' is, spaces and empty pieces included, so "a,,b" gives three entries. Brackets and quotes are
    ''' not stripped, and only an exception returns Nothing.
    ''' </summary>
    Public Function ExtractListOfStereotypesFromString(ByVal pStereotypelist As String) As ArrayList
        Dim LenList As Integer
        Dim stereotypeval As String
        Dim anArrayList As ArrayList
        anArrayList = New ArrayList
        Try
            LenList = Len(pStereotypelist)
            If LenList > 0 Then
                For Each stereotypeval In convertCSV2Array(pStereotypelist)
                    anArrayList.Add(stereotypeval)
                Next
            End If
            Return anArrayList
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' This is a plain split with no trimming or quote handling: "a,b," gives three elements, the
    ''' last one empty.
    ''' </summary>
    Public Function convertCSV2Array(ByVal pCSV As Object) As Array
        Dim arrayOfStrings() As String
        arrayOfStrings = Nothing
        Try
            arrayOfStrings = Split(pCSV, ",")
        Catch ex As Exception
            VELVIVANLogForm.reportException("Common functions :  convertCSV2ArrayList exception ", ex.ToString)
        End Try
        Return arrayOfStrings
    End Function
    ''' <summary>
    ''' Index 0 of the result is never filled, because the counter is incremented before each store.
    ''' The first element lands at index 1, and ReDim Preserve grows the array one slot per kept
    ''' piece. Empty input, or input with no non-empty pieces, returns Nothing.
    ''' </summary>
    Public Function convertComplexCSV2Array(ByVal pCSV As Object) As Array
        Dim arrayOfStrings() As String
        Dim anElementString As String
        Dim i As Integer
        Dim splitString As String
        arrayOfStrings = Nothing
        Try
            i = 0
            If Len(pCSV) = 0 Then
                Return arrayOfStrings
            End If
            ' In the bracketed form, the pattern \[*\] matches zero or more "[" followed by "]",
            ' so the split cuts at each closing bracket. "[A],[B]" splits into "[A", ",[B" and "".
            ' The next two lines drop a leading comma and then a leading bracket, which leaves A
            ' and B.
            If Left(pCSV, 1) = "[" Then
                splitString = "\[*\]"
                For Each anElementString In Regex.Split(pCSV, splitString)
                    If Left(anElementString, 1) = "," Then anElementString = Right(anElementString, Len(anElementString) - 1)
                    If Left(anElementString, 1) = "[" Then anElementString = Right(anElementString, Len(anElementString) - 1)
                    If Not anElementString = "" Then
                        i = i + 1
                        ReDim Preserve arrayOfStrings(0 To i)
                        arrayOfStrings(i) = anElementString
                    End If
                Next
            Else
                ' In the unbracketed form, all double quotes are removed first, so "a","b" gives a
                ' and b. Empty pieces from doubled or trailing commas are skipped.
                pCSV = pCSV.Replace("""", "")
                For Each anElementString In Split(pCSV, ",")
                    If Not anElementString = "" Then
                        i = i + 1
                        ReDim Preserve arrayOfStrings(0 To i)
                        arrayOfStrings(i) = anElementString
                    End If
                Next
            End If
            Return arrayOfStrings
        Catch ex As Exception
            VELVIVANLogForm.reportException("Common functions :  convertCSV2ArrayList exception ", ex.ToString)
        End Try
        Return arrayOfStrings
    End Function
    ''' <summary>
    ''' Returns the text before the first comma, or the whole string when there is none; "x,y" gives
    ''' "x". Brackets and quotes are left in place.
    ''' </summary>
    Public Function GetFirstStereotypeFromString(ByVal pList As String) As String
        Try
            Dim arrayOfStrings() As String
            If Len(pList) > 0 Then
                arrayOfStrings = Split(pList, ",")
                Return arrayOfStrings(0)
            Else
                Return ""
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("VelriNex Type Conversion  - GetFirstStereotypeFromString exception", ex.ToString)
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Parses both layouts the same way as convertComplexCSV2Array, but into a zero-based
    ''' ArrayList, so the first stereotype is at index 0. Empty or Nothing input returns an empty
    ''' list, and only an exception returns Nothing.
    ''' </summary>
    Public Function ConvertStereotypesInStringToArrayList(ByVal pStereoTypeList As String) As ArrayList
        Dim returnList As ArrayList
        Dim anElementString As String
        Dim splitString As String
        Dim aStereoType As String
        returnList = New ArrayList
        Try
            If Len(pStereoTypeList) = 0 Then
                Return returnList
            End If
            If Left(pStereoTypeList, 1) = "[" Then
                splitString = "\[*\]"
                For Each anElementString In Regex.Split(pStereoTypeList, splitString)
                    If Left(anElementString, 1) = "," Then anElementString = Right(anElementString, Len(anElementString) - 1)
                    If Left(anElementString, 1) = "[" Then anElementString = Right(anElementString, Len(anElementString) - 1)
                    If Not anElementString = "" Then
                        returnList.Add(anElementString)
                    End If
                Next
            Else
                pStereoTypeList = pStereoTypeList.Replace(Chr(34), "")
                For Each aStereoType In Split(pStereoTypeList, ",")
                    If Not aStereoType = "" Then
                        returnList.Add(aStereoType)
                    End If
                Next
            End If
            Return returnList
        Catch ex As Exception
            VELVIVANLogForm.reportException("VelriNex Type Conversion  - ConvertStereotypesInStringToArrayList exception", ex.ToString)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Joins the selected items with commas, so selecting A and C gives "A,C". No selection returns
    ''' "".
    ''' </summary>
    Public Function StringOfStereoTypesFromListBox(ByVal pListview As ListBox) As String
        Dim returnString As String = ""
        Dim aString As String
        Try
            If pListview.SelectedItems.Count > 0 Then
                For Each aString In pListview.SelectedItems
                    returnString = returnString & aString & ","
                Next
                If Len(returnString) > 0 Then
                    Return Mid(returnString, 1, Len(returnString) - 1)
                End If
            Else
                Return ""
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("VelriNex Type Conversion  -  StringOfStereoTypesFromListBox exception", ex.ToString)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Unlike the string version, no selection returns Nothing here rather than an empty list.
    ''' Callers must test for Nothing before reading Count.
    ''' </summary>
    Public Function ArrayOfStereoTypesFromListBox(ByVal pListview As ListBox) As ArrayList
        Dim returnList As ArrayList = New ArrayList
        Dim aString As String
        Try
            If pListview.SelectedItems.Count > 0 Then
                For Each aString In pListview.SelectedItems
                    returnList.Add(aString)
                Next
                Return returnList
            Else
                Return Nothing
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("VelriNex Type Conversion - ArrayOfStereoTypesFromListBox exception", ex.ToString)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' If formatting fails, the placeholder "00:00:00" is returned. It does not match
    ''' dateFormatString, so convertstringtodate would turn it into Now.
    ''' </summary>
    Public Function convertDateToString(ByVal pDate As DateTime) As String
        Try
            Dim datetostring As String
            ' Both this and the parse side use the invariant culture, so "/" and ":" stay as written.
            datetostring = pDate.ToString(dateFormatString, CultureInfo.InvariantCulture)
            Return datetostring
        Catch ex As Exception
            VELVIVANLogForm.reportException("VelriNex Type Conversion - convertDateToString exception", ex.ToString)
        End Try
        Return "00:00:00"
    End Function
    Public Function convertstringtodate(ByVal pdate As String) As DateTime
        ' TryParseExact writes straight into the return value. Text that does not match
        ' dateFormatString returns Now.
        convertstringtodate = Now
        Try
            ' On failure TryParseExact also sets its output to DateTime.MinValue, which is why Now
            ' is assigned again on the same line. Nothing input fails the parse without throwing
            ' and so also gives Now.
            If Not DateTime.TryParseExact(pdate, dateFormatString, CultureInfo.InvariantCulture, DateTimeStyles.None, convertstringtodate) Then convertstringtodate = Now
            Exit Function
        Catch ex As Exception
            convertstringtodate = Now
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' startString and endString are placed into the pattern unescaped, so they are read as
    ''' regular-expression syntax; markers such as "(" or "[" need escaping by the caller. The lazy
    ''' (.+?) takes the shortest text up to each endString, so with "&lt;" and "&gt;" the source
    ''' "&lt;a&gt;&lt;b&gt;" yields a and b. An invalid pattern is reported and an empty collection
    ''' is returned.
    ''' </summary>
    Public Function findTextBetween(ByVal source As String, ByVal startString As String, ByVal endString As String) As StringCollection
        Dim returnStringCollection As StringCollection
        Dim foundMatches As MatchCollection
        Dim REstring As Regex
        Dim aMatch As Match
        returnStringCollection = New StringCollection
        Try
            REstring = New Regex(startString & "(.+?)" & endString)
            foundMatches = REstring.Matches(source)
            For Each aMatch In foundMatches
                If aMatch.Success Then
                    If Not aMatch.Groups(1).Value = "" Then
                        returnStringCollection.Add(aMatch.Groups(1).Value)
                    End If
                End If
            Next
        Catch ex As Exception
            VELVIVANLogForm.reportException("VelriNex Type Conversion  -Exception in findTextBetween", ex.ToString)
        End Try
        Return returnStringCollection
    End Function
    ''' <summary>
    ''' Returns only the first match from findTextBetween, or "" when there is none.
    ''' </summary>
    Public Function findFirstTextBetween(ByVal source As String, ByVal startString As String, ByVal endString As String) As String
        Try
            Dim foundStringCollection As StringCollection = findTextBetween(source, startString, endString)
            If foundStringCollection.Count = 0 Then Return ""
            Return foundStringCollection(0)
        Catch ex As Exception
            VELVIVANLogForm.reportException("VelriNex Type Conversion  - findFirstTextBetween exception", ex.ToString)
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Coerces pObject to the type chosen by TypeOfEATarget and returns it boxed. Each case catches
    ''' its own conversion failure and returns Nothing, so Nothing means either an unknown target or
    ''' a value that would not convert.
    ''' </summary>
    Public Function ConvertItemToCorrectFormatForEA(ByVal pRepository As EA.Repository, ByVal pObject As Object, ByVal TypeOfEATarget As EATypes, Optional ByVal NotesFlag As Boolean = False) As Object
        ConvertItemToCorrectFormatForEA = Nothing
        Try
            Dim ConversionIsSuccessful As Boolean = False
            Dim aValue As Object = Nothing
            Select Case TypeOfEATarget
                Case EATypes.EAString
                    Dim sourceString As String = ""
                    Try
                        ' CStr(Nothing) gives "", so a Nothing object becomes an empty string and
                        ' skips the notes conversion.
                        sourceString = CStr(pObject)
                        ConvertItemToCorrectFormatForEA = sourceString
                        ConversionIsSuccessful = True
                        Dim lenSourceString As Integer = Len(sourceString)
                        ' With NotesFlag set, a non-empty string is treated as RTF and turned into
                        ' the repository's field form. If that call throws, the result is "", not
                        ' the original text.
                        If NotesFlag And lenSourceString > 0 Then
                            Dim convertedNotesString As String = ""
                            Try
                                convertedNotesString = pRepository.GetFieldFromFormat("RTF", sourceString)
                            Catch ex As Exception
                                VELVIVANLogForm.info("String conversion exception ", VELVIVANLogForm.VELVIVANLogLevel.Info, ex.ToString)
                            End Try
                            ConvertItemToCorrectFormatForEA = convertedNotesString
                        Else
                            ConvertItemToCorrectFormatForEA = ConvertItemToCorrectFormatForEA
                        End If
                    Catch ex As Exception
                        VELVIVANLogForm.info("String conversion failed import - string :  " & ConvertItemToCorrectFormatForEA, VELVIVANLogForm.VELVIVANLogLevel.Info, ex.ToString())
                        ConvertItemToCorrectFormatForEA = Nothing
                    End Try
                Case EATypes.EALong
                    Dim aLong As Long = 0
                    Try
                        ' CLng rounds to the nearest whole number, with halves going to the even
                        ' one: "2.5" gives 2 and "3.5" gives 4. CLng(Nothing) is 0.
                        ConvertItemToCorrectFormatForEA = CLng(pObject)
                        ConversionIsSuccessful = True
                        If ConvertItemToCorrectFormatForEA Is Nothing Then
                            ConvertItemToCorrectFormatForEA = aLong
                        End If
                    Catch ex As Exception
                        ConvertItemToCorrectFormatForEA = Nothing
                    End Try
                Case EATypes.EADate
                    Try
                        ' CDate does not use dateFormatString; text is read by the current
                        ' culture's date rules.
                        ConvertItemToCorrectFormatForEA = CDate(pObject)
                        ConversionIsSuccessful = True
                    Catch ex As Exception
                        ConvertItemToCorrectFormatForEA = Nothing
                    End Try
                Case EATypes.EABoolean
                    Try
                        ' CBool accepts "true" and "false" in any letter case, and also numeric
                        ' text, where zero is False.
                        ConvertItemToCorrectFormatForEA = CBool(pObject)
                        ConversionIsSuccessful = True
                    Catch ex As Exception
                        ConvertItemToCorrectFormatForEA = Nothing
                    End Try
                Case EATypes.EAShort
                    Try

                        ' EAShort values go through CShort, so only -32768 to 32767 succeed. "40000"
                        ' returns Nothing.
                        ConvertItemToCorrectFormatForEA = CShort(pObject)
                        ConversionIsSuccessful = True
                    Catch ex As Exception
                        ConvertItemToCorrectFormatForEA = Nothing
                    End Try
                ' An enum value outside 1 to 5 leaves the preset Nothing as the result.
                Case Else
                    ConversionIsSuccessful = False
            End Select
            Return ConvertItemToCorrectFormatForEA
        Catch ex As Exception
            VELVIVANLogForm.reportException("ConvertItemToCorrectFormat - Exception in ImportItem = " & ex.ToString, "")
            ConvertItemToCorrectFormatForEA = Nothing
        End Try
    End Function
End Module
