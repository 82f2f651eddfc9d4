Option Explicit On
Imports System.Math

''' <summary>
''' String helpers. Separators are matched with Like, so ?, *, # and [ in a separator act as pattern
''' characters, not literals.
''' </summary>
Module modStrings

    ''' <summary>
    ''' Format patterns by number of decimals: Format(1.23456, F3) gives "1.235".
    ''' </summary>
    Public F1 As String = "0.0"
    Public F2 As String = "0.00"
    Public F3 As String = "0.000"
    Public F4 As String = "0.0000"
    Public F5 As String = "0.00000"
    Public F6 As String = "0.000000"

    Public IF0 As String = "#"
    Public IF1 As String = "0"

    Public D1 As String = "dd.MM.yyyy"

    'This extract nSeparator-th part of strings separated by chSeparator
    Function sbExtract(ByVal actString As String, ByVal chSeparator As String, _
                        ByVal staSeparator As Integer, ByVal endSeparator As Integer)

        ' Returns the text between the staSeparator-th and endSeparator-th separators, where 0 is
        ' the string start. It runs to the end when separators run out: "a.b.c" with 1,2 gives
        ' "b", 0,1 gives "a", 2,3 gives "c". endSeparator below staSeparator gives "".
        Dim sep As Integer, i As Integer
        Dim staPos As Integer = 1
        Dim endPos As Integer = 1

        If endSeparator < staSeparator Then
            sbExtract = ""
            Exit Function
        End If

        For sep = 1 To Len(actString)

            'true separator check
            If Mid(actString, sep, Len(chSeparator)) Like chSeparator Then

                'sep shifts
                If staSeparator > 0 Then
                    staSeparator -= 1
                    staPos = sep + 1
                End If

                If endSeparator > 0 Then
                    endSeparator -= 1
                    endPos = sep
                End If

            Else

                endPos += 1

            End If

            'End For
            If endSeparator = 0 Then Exit For

        Next

        'This check if last string is with separator
        If sep - 1 = Len(actString) Then
            i = endPos - staPos + 1
        Else
            i = endPos - staPos
        End If

        'Extracted string
        Return Mid(actString, staPos, i)

    End Function

    'This know if complex classification
    Function sbIsComplex(ByVal actString As String, ByVal chSeparator As String)

        ' Counts every position where the separator matches, stepping one character. So "..." with
        ' ".." counts 2, and "a.b.c" with "." counts 2.
        Dim sep As Integer
        Dim slt As Integer = 0

        For sep = 1 To Len(actString)

            If Mid(actString, sep, Len(chSeparator)) Like chSeparator Then slt += 1

        Next

        Return slt

    End Function

    'This add days, months and years, days above 30 are ignored
    Function sbCalendarAdd(ByVal ActiveDate As String, ByVal Days As Integer, _
                            ByVal Months As Integer, ByVal Years As Integer)

        ' Fields are read by position: for "05.03.2020", dateYear gets 2020, dateMonth 3 and dateDay
        ' 5. The Boolean overloads of sbExtract are the ones called here.
        Dim dateYear As Integer = CInt(Val(sbExtract(ActiveDate, ".", 2, False)))
        Dim dayAndMonth As String = CType(sbExtract(ActiveDate, ".", 2, True), String)
        Dim dateMonth As Integer, dateDay As Integer

        ' A zero or non-numeric third or second field returns ActiveDate unchanged, since Val
        ' gives 0.
        If dateYear > 0 Then

            dateMonth = CInt(Val(sbExtract(dayAndMonth, ".", 1, False)))

            If dateMonth > 0 Then
                dateDay = CInt(Val(sbExtract(dayAndMonth, ".", True)))
            Else
                Return (ActiveDate)
            End If

        Else

            Return (ActiveDate)

        End If

        ' There is no carry between fields and leading zeros drop: "05.03.2020" with Days 1,
        ' Months 2, Years 1 gives "6.5.2021".
        Return ((dateDay + Days).ToString + "." + (dateMonth + Months).ToString + _
                "." + (dateYear + Years).ToString)

    End Function

    'Find the number of "chSeparator" in the string
    Public Function sbLevel(ByVal actString As String, ByVal chSeparator As String)

        ' Scans backward from the last character in steps of the separator length, so a
        ' multi-character separator counts only at those positions. "a..b" with ".." gives 1.
        Dim sep As Integer, slt As Integer

        Dim top As Integer = Len(actString)
        Dim down As Integer = -Len(chSeparator)

        For sep = top To 1 Step down

            If Mid(actString, sep, Len(chSeparator)) Like chSeparator Then slt += 1

        Next

        Return slt

    End Function

    'This extract nSeparator-th part of strings separated by chSeparator
    'In nSeparator-th part is not considered the separation.
    Function sbExtract(ByVal actString As String, ByVal chSeparator As String, _
                    ByVal nSeparators As Integer, ByVal leftPart As Boolean)

        ' Splits at the nSeparators-th separator from the left: "a.b.c" with 2 gives "a.b" when
        ' leftPart is set, else "c". With fewer separators, or nSeparators 0 or below, the whole
        ' string is returned.
        Dim sep As Integer

        For sep = 1 To Len(actString)

            If (Mid(actString, sep, Len(chSeparator)) Like chSeparator) Then

                nSeparators -= 1
                If (nSeparators = 0) Then
                    If leftPart Then
                        actString = Mid(actString, 1, sep - 1)
                    Else
                        actString = Mid(actString, sep + 1)
                    End If
                    Exit For
                End If

            End If

        Next

        Return actString

    End Function

    'This version does not accept any number of separator
    Function sbExtract(ByVal actString As String, ByVal chSeparator As String, _
                    Optional ByVal leftPart As Boolean = True)

        ' Splits at the last separator: "a.b.c" gives "a.b" when leftPart is set, else "c". With
        ' no separator the string is returned unchanged.
        Dim sep As Integer

        For sep = Len(actString) To 1 Step -Len(chSeparator)

            If (Mid(actString, sep, Len(chSeparator)) Like chSeparator) Then

                If leftPart Then
                    'This is to keep
                    actString = Mid(actString, 1, sep - 1)
                Else
                    actString = Mid(actString, sep + 1)
                End If
                Exit For
            End If

        Next

        Return actString

    End Function

#Region "Directories and files"

    '//Directories and Files////////////////////////////////////////////////
    'Extract File Name
    Public Function FileTitle(ByVal file_name As String) As String
        ' "C:\x\hull.mli" gives "hull.mli". A name with no separator is returned as it is, and
        ' Nothing gives "".
        Dim pos As Integer

        If file_name Is Nothing Then Return ("")
        pos = file_name.LastIndexOf(IO.Path.DirectorySeparatorChar)

        If pos >= 0 Then Return (file_name.Substring(pos + 1))
        Return (file_name)
    End Function

#End Region

#Region "ANOTHER VERSION OF THIS FILE"
    'This and some other functions are taken from bvbCSGL.dll

    'Parse a SINGLE LINE OF STRING
    Public Function ParseLine(ByVal strBuffer As String, _
                        ByVal strDelimter As String)

        ' Each position is compared one character at a time, so strDelimter must be a single
        ' character. Empty sections are dropped: "a,,b," with "," gives {"a","b"}, and "" gives a
        ' zero-length array.
        Dim ActSub() As String

        Dim actChar As String = ""
        Dim actSection As String = ""
        Dim countDelimters As Integer = 0

        Dim actPos As Integer
        For actPos = 1 To Len(strBuffer)

            actChar = Mid$(strBuffer, actPos, 1)

            If actChar = strDelimter Then
                If actSection <> "" Then
                    ReDim Preserve ActSub(countDelimters)
                    ActSub(countDelimters) = actSection
                    countDelimters += 1
                End If
                actSection = ""
            Else
                actSection = actSection & actChar
            End If

        Next

        'Save last section
        If actSection <> "" Then
            ReDim Preserve ActSub(countDelimters)
            ActSub(countDelimters) = actSection
            Return (ActSub)
        End If

        ' Trims to countDelimters - 1, the last filled index, when the buffer ends with a
        ' delimiter or holds no section.
        ReDim Preserve ActSub(countDelimters - 1)
        Return (ActSub)

    End Function

    'This routinge return the number of words in Words.
    Public Function getNumWords(ByVal Words() As String) As Integer
        ' Counts entries up to the first empty one. It also stops on Nothing, since VB compares
        ' Nothing equal to "".
        Dim curWord As String
        getNumWords = 0
        For Each curWord In Words
            If (curWord = "") Then
                Exit Function
            End If
            getNumWords += 1
        Next
    End Function

#End Region

End Module
