' Loads mesh data from a sectioned text file into the shared Project, builds groups and property
' ranges from it, reads and writes the keyword-based mesh generator input deck, and calls the
' native mesh generator. Option Compare Text makes every Like test and string Select Case here
' case-insensitive, so section and deck keywords match in any letter case. FormStdEleGroups and
' EvalEleProperties work on the points, elements and properties that LoadMeshData fills.
' SaveSMInputFile writes the layout that LoadSMInputFile reads back, and RunSolver hands a deck
' path to MMGSOL.dll.
Option Compare Text

Module modMOLOH
    Public InputFilePath As String, InputFileName As String
    ''' <summary>
    ''' Sized to 1000 entries by RunSolver and handed to the native routine; any nonzero entry
    ''' afterwards counts as a failure.
    ''' </summary>
    Public ErrCode() As Integer

    ''' <summary>
    ''' Native mesh generator entry point: each string goes with its character length, passed by
    ''' reference, and ErrCode carries error codes back.
    ''' </summary>
    Declare Sub RUNMMG Lib "MMGSOL.dll" _
      (ByVal InputFilePath As String, ByRef InputFilePath_LEN As Long, _
       ByVal InputFileName As String, ByRef InputFileName_LEN As Long, _
       ByVal ErrCode() As Integer)

    'loading of the rhino data file
    Public Sub LoadMeshData(ByVal FileName As String)
        ' Any error shows a message. A file that cannot be opened ends the load; any other error
        ' resumes at the statement after the one that failed, so a bad line is skipped and loading
        ' carries on.
        On Error GoTo L2

        Dim ArrayItem() As String = New String(100) {}
        Dim oneLine As String = ""
        Dim FirstCoord As Boolean = False
        Dim LoadState As String = ""
        ' Both start at -1 so the first line of a POIPROPS or PANPROPS section names property 0.
        Dim panelPropertyIndex As Integer = -1
        Dim pointPropertyIndex As Integer = -1

        'open file for input, before anything is discarded
        FileOpen(1, FileName, OpenMode.Input)

        Project.Points = New clsPoint
        Project.Elements = New clsElement
        Project.Properties = New clsProperties
        Project.PoiProperties = New clsProperties
        For Each v As clsView In Project.Views      ' no view keeps an index into the old lists
            v.PropID = -1 : v.PoiPropID = -1
        Next
        Project.Groups = New clsGroups

        Do Until EOF(1)

            oneLine = LineInput(1)

            'break it into sep words
            ArrayItem = ParseLine(oneLine, " ")

            'if array contents nothing, then go on to the evaluation
            If ArrayItem Is Nothing Then
                ' A blank line skips the header checks but still reaches the current section's
                ' case below.
                GoTo L1
            End If

            'if array has no elements, then go on to the evaluation
            If ArrayItem.Length = 0 Then
                GoTo L1
            End If

            ' Without wildcards Like acts as a case-insensitive equality test. A header jumps to
            ' the loop end so it is never read as data, and clearing FirstCoord lets the section's
            ' next data line define its property count.
            If ArrayItem(0) Like "COORDINATES" Or ArrayItem(0) Like "NODES" Then
                LoadState = "COORDINATES"
                FirstCoord = False
                GoTo 111
            ElseIf ArrayItem(0) Like "ENDCOORDINATES" Then
                LoadState = ""
                ' With LoadState empty the Select below matches no case, so the END line adds
                ' nothing.
                GoTo L1
            End If

            If ArrayItem(0) Like "PANEL" Or ArrayItem(0) Like "PANELS" Then
                LoadState = "PANEL"
                FirstCoord = False
                GoTo 111
            ElseIf ArrayItem(0) Like "ENDPANELS" Then
                LoadState = ""
                GoTo L1
            End If

            If ArrayItem(0) Like "GROUPS" Then
                LoadState = "GROUPS"
                FirstCoord = False
                GoTo 111
            ElseIf ArrayItem(0) Like "ENDGROUPS" Then
                LoadState = ""
                GoTo L1
            End If

            If ArrayItem(0) Like "POIPROPS" Then
                LoadState = "POIPROPS"
                FirstCoord = False
                GoTo 111
            ElseIf ArrayItem(0) Like "ENDPOIPROPS" Then
                LoadState = ""
                GoTo L1
            End If

            If ArrayItem(0) Like "PANPROPS" Then
                LoadState = "PANPROPS"
                FirstCoord = False
                GoTo 111
            ElseIf ArrayItem(0) Like "ENDPANPROPS" Then
                LoadState = ""
                GoTo L1
            End If

' Reached by falling through the header checks, or directly for a blank line or an END marker.
L1:
            Dim EndNumOfWords As Integer = -1
            ' Array ArrayItem already divided according to coordinates
            'determine number of words in the line
            Dim kont As Integer
            Dim k As Integer
            Dim Pprop As clsProperty
            Dim PoiProp As clsProperty
            Select Case LoadState
                Case "COORDINATES"
                    EndNumOfWords = getNumWords(ArrayItem)
                    If FirstCoord = False Then
                        ' Only the section's first data line decides how many point properties
                        ' exist: each word beyond the first four becomes one, so a 6-word line
                        ' creates PoiProperty-1 and PoiProperty-2.
                        If EndNumOfWords > 4 Then            'prepare properties
                            For k = 1 To EndNumOfWords - 4
                                PoiProp = New clsProperty
                                PoiProp.ID = Project.Properties.Count
                                PoiProp.Description = "PoiProperty-" + k.ToString()
                                PoiProp.Belongs = "POINT"
                                Project.PoiProperties.Add(PoiProp)
                            Next k
                        End If
                        FirstCoord = True
                    End If
                    ' Lines with fewer than three words add no point; longer lines pass the whole
                    ' array and its count.
                    If EndNumOfWords = 3 Then           ' only coordinates
                        Project.Points.AddPt(ArrayItem(0), ArrayItem(1), ArrayItem(2))
                    ElseIf EndNumOfWords = 4 Then                    ' coordinates with ID
                        Project.Points.AddPt(ArrayItem(0), ArrayItem(1), ArrayItem(2), ArrayItem(3))
                    ElseIf EndNumOfWords > 4 Then
                        Project.Points.AddPt(ArrayItem(0), ArrayItem(1), ArrayItem(2), ArrayItem(3), EndNumOfWords, ArrayItem)
                    End If
                Case "PANEL"
                    EndNumOfWords = getNumWords(ArrayItem)
                    If FirstCoord = False Then
                        ' The first six words are not properties; each later word of the first
                        ' data line becomes one, so a 9-word line creates Property-1 to
                        ' Property-3.
                        For kont = 1 To EndNumOfWords - 6
                            Pprop = New clsProperty
                            Pprop.ID = Project.Properties.Count
                            Pprop.Description = "Property-" + kont.ToString()
                            Pprop.Belongs = "ELEMENT"
                            Project.Properties.Add(Pprop)
                        Next kont
                        FirstCoord = True
                    End If
                    ' Five or more words pass the whole array; fewer than four add no element.
                    If EndNumOfWords = 4 Then
                        Project.Elements.AddElm(ArrayItem(0), ArrayItem(1), ArrayItem(2), ArrayItem(3))
                    ElseIf EndNumOfWords > 4 Then
                        Project.Elements.AddElm(EndNumOfWords, ArrayItem)
                    End If
                Case "GROUPS"
                    EndNumOfWords = getNumWords(ArrayItem)
                    ' An ID and a description are both required; Int floors the ID text, so 3.7
                    ' gives group 3.
                    If Not EndNumOfWords < 2 Then
                        Dim grp = New clsGroup
                        With grp
                            .ID = Int(ArrayItem(0))
                            .Description = ArrayItem(1)
                            .SetColor()
                            .Type = "IG"  'only those loaded this way are isolated groups
                        End With
                        Project.Groups.Add(grp)
                    End If
                Case "POIPROPS"
                    ' The index advances before the word count is tested, so a line with no words
                    ' still uses up a property position.
                    pointPropertyIndex += 1
                    EndNumOfWords = getNumWords(ArrayItem)
                    If Not EndNumOfWords < 1 Then  'coordinates properties... take attr name
                        Project.PoiProperties.Item(pointPropertyIndex).Description = ArrayItem(0)
                    End If
                Case "PANPROPS"
                    ' Same rule as POIPROPS: the nth line of the section names the nth element
                    ' property.
                    panelPropertyIndex += 1
                    EndNumOfWords = getNumWords(ArrayItem)
                    If Not EndNumOfWords < 1 Then  'element properties... take attr name
                        Project.Properties.Item(panelPropertyIndex).Description = ArrayItem(0)
                    End If
            End Select
111:
        Loop

        'close input 
        FileClose(1)
        ' Keeps the normal path from running into the error handler.
        Exit Sub
L2:
        MsgBox(Err.Description & ". LoadMeshData", MsgBoxStyle.Exclamation)
        ' File number 1 is free only when the open failed: there is nothing to read then.
        If FreeFile() = 1 Then Exit Sub
        Resume Next
    End Sub 'loading of rhino files

    ''' <summary>
    ''' Adds one HL group named by sbExtract from the hull file's name and records in it the ID of
    ''' each of that file's sections. HullFileID must be a valid index into Project.HullFiles.
    ''' </summary>
    Public Sub FormStdHullGroups(ByVal HullFileID As Integer)

        If Project.HullFiles Is Nothing Then Exit Sub
        If Project.Groups Is Nothing Then Project.Groups = New clsGroups
        Dim grp As clsGroups = Project.Groups
        Dim newgrp = New clsGroup
        With newgrp
            .Description = sbExtract(Project.HullFiles(HullFileID).Name, IO.Path.DirectorySeparatorChar, False)
            .Type = "HL"
        End With
        grp.Add(newgrp)
        ' Count - 1 is the last position after the Add, where the section IDs are recorded.
        Dim j As Integer = Project.Groups.Count - 1
        For Each seg As strSection In Project.HullFiles(HullFileID).Sections
            grp.Item(j).hulEntities.Add(seg.ID)
        Next
    End Sub
    ''' <summary>
    ''' Gives every distinct element group ID an IG group named Group-n. Each new group joins
    ''' Project.Groups at once, so later elements with that ID find it: IDGroup values 2, 2, 5 with
    ''' no groups yet give Group-2 and Group-5. CheckViewGroups runs once, after all additions.
    ''' </summary>
    Public Sub FormStdEleGroups(ByVal SMOFileID As Integer)
        If Project.Elements Is Nothing Then Exit Sub
        If Project.Groups Is Nothing Then Project.Groups = New clsGroups
        Dim GrId As Integer
        Dim ExistingGr As Boolean
        For Each elem As strQuad In Project.Elements
            GrId = -1
            ExistingGr = False
            For Each grp As clsGroup In Project.Groups
                If elem.IDGroup = grp.ID Then
                    ExistingGr = True
                End If
            Next
            If Not ExistingGr Then
                Dim newgrp = New clsGroup
                With newgrp
                    .ID = elem.IDGroup
                    .Description = "Group-" + elem.IDGroup.ToString
                    .SetColor()
                    .Type = "IG"
                End With
                Project.Groups.Add(newgrp)
            End If
        Next
        Project.Groups.CheckViewGroups()
    End Sub
    ''' <summary>
    ''' Recomputes each property's minimum and maximum over all loaded values. Property k reads
    ''' position k of each Properties array, so collection order must match value order.
    ''' </summary>
    Public Sub EvalEleProperties()
        If Project.Properties Is Nothing Then Project.Properties = New clsProperties
        If Project.PoiProperties Is Nothing Then Project.PoiProperties = New clsProperties
        With Project
            'evaluation of minimum and maximum values of coordinate properties
            If Not Project.Points Is Nothing Then
                Dim it As Integer
                Dim first As Boolean = True
                For Each poi As strPoint In Project.Points
                    ' Points without values are skipped and leave first set. The first point with
                    ' values overwrites min and max, so ranges from an earlier call are replaced,
                    ' not extended.
                    If Not poi.Properties Is Nothing Then
                        it = -1
                        For Each prop As clsProperty In Project.PoiProperties
                            it += 1
                            ' The first point with values starts each range and later ones extend
                            ' it. For example, values 2.5, 0.0, 4.0 give min 0.0 and max 4.0.
                            If prop.minValue > poi.Properties(it) Or first Then
                                prop.minValue = poi.Properties(it)
                            End If
                            If prop.maxValue < poi.Properties(it) Or first Then
                                prop.maxValue = poi.Properties(it)
                            End If
                        Next
                        first = False
                    End If
                Next
            End If
            'evaluation of minimum and maximum values of element properties
            If Not Project.Elements Is Nothing Then
                Dim it As Integer
                Dim first As Boolean = True
                ' Elements are not checked for missing values; each must carry at least as many
                ' values as there are element properties.
                For Each elm As strQuad In Project.Elements
                    it = -1
                    For Each prop As clsProperty In Project.Properties
                        it += 1
                        If prop.minValue > elm.Properties(it) Or first Then
                            prop.minValue = elm.Properties(it)
                        End If
                        If prop.maxValue < elm.Properties(it) Or first Then
                            prop.maxValue = elm.Properties(it)
                        End If
                    Next
                    first = False
                Next
            End If
        End With
    End Sub
    ''' <summary>
    ''' True only when all four corners have Z above 0; a corner at exactly 0 gives False. Pt1 to
    ''' Pt4 are one-based, so Pt1 = 1 reads Item(0).
    ''' </summary>
    Private Function IsAboveWL(ByVal actElement As strQuad)
        If Project.Points.Item(actElement.Pt1 - 1).Z > 0 Then
            If Project.Points.Item(actElement.Pt2 - 1).Z > 0 Then
                If Project.Points.Item(actElement.Pt3 - 1).Z > 0 Then
                    If Project.Points.Item(actElement.Pt4 - 1).Z > 0 Then
                        Return True
                    End If
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Reads a deck and appends it to Project.SMInputFiles. An empty name or a path Dir cannot find
    ''' returns with no change. TYPF and TYPA read extra values only for the types that have them,
    ''' mirroring SaveSMInputFile.
    ''' </summary>
    Public Sub LoadSMInputFile(ByVal FileName As String)
        If FileName = "" Then Exit Sub
        If Dir(FileName) = "" Then
            Exit Sub
        End If
        Dim actSMIF As New strSMInput
        Dim f As String = ""
        'open file for input
        FileOpen(1, FileName, OpenMode.Input)
        ' Discards the name field the writer puts first; Name records the path actually loaded.
        Input(1, f)
        actSMIF.Name = FileName
        'loop while not end of file
        Do While Not EOF(1)
            Input(1, f)
            ' Unmatched keywords, such as the ENDM line the writer emits last, are passed over
            ' until end of file.
            Select Case f
                Case "HULF"
                    Input(1, actSMIF.IDHF)
                    Input(1, actSMIF.HFileName)
                Case "TYPF"
                    Input(1, actSMIF.ITYPF)
                    ' Type 1 reads two coordinate pairs, type 2 one value, type 0 none; counts
                    ' must match the writer.
                    If actSMIF.ITYPF = 0 Then
                    ElseIf actSMIF.ITYPF = 1 Then
                        Input(1, actSMIF.XBF)
                        Input(1, actSMIF.ZBF)
                        Input(1, actSMIF.XBF1)
                        Input(1, actSMIF.ZBF1)
                    ElseIf actSMIF.ITYPF = 2 Then
                        Input(1, actSMIF.XBF)
                    End If
                Case "TYPA"
                    Input(1, actSMIF.ITYPA)
                    ' Type 1 reads three pairs, type 21 one value, types 0 and 2 none.
                    If actSMIF.ITYPA = 0 Then
                    ElseIf actSMIF.ITYPA = 1 Then
                        Input(1, actSMIF.XBA)
                        Input(1, actSMIF.ZBA)
                        Input(1, actSMIF.XBA1)
                        Input(1, actSMIF.ZBA1)
                        Input(1, actSMIF.XKR)
                        Input(1, actSMIF.ZKR)
                    ElseIf actSMIF.ITYPA = 2 Then
                    ElseIf actSMIF.ITYPA = 21 Then ' skeg
                        Input(1, actSMIF.XBA)
                    End If
                Case "DRAUGHT"
                    Input(1, actSMIF.T)
                Case "IRREG"
                    Input(1, actSMIF.IRR)
                Case "KNUCK"
                    Input(1, actSMIF.IKN)
                Case "TRIM"
                    Input(1, actSMIF.TANG)
                Case "HEEL"
                    Input(1, actSMIF.HANG)
                Case "STKN"
                    Input(1, actSMIF.XKN1)
                    Input(1, actSMIF.ZKN1)
                Case "ABOV"
                    Input(1, actSMIF.IAB)
                Case "FLAT"
                    Input(1, actSMIF.IFL)
                Case "XOFF"
                    Input(1, actSMIF.XOFF)
                Case "YOFF"
                    Input(1, actSMIF.YOFF)
                Case "ALFA"
                    Input(1, actSMIF.A1)
                    Input(1, actSMIF.A2)
                Case "MPAR"
                    Input(1, actSMIF.NLONG)
                    Input(1, actSMIF.NTOCZ)
                Case "END"
            End Select
        Loop

        'close input 
        FileClose(1)
        With Project
            If .SMInputFiles Is Nothing Then .SMInputFiles = New clsSMInput
            .SMInputFiles.Add(actSMIF)
        End With
        IsChanged = True
        Exit Sub
    End Sub

    ''' <summary>
    ''' Writes the name, then each keyword on its own line followed by its values. FileMode.Create
    ''' replaces an existing file.
    ''' </summary>
    Public Sub SaveSMInputFile(ByVal FileName As String, Optional ByVal iSMI As Integer = -1)
        If Project.SMInputFiles Is Nothing Then Exit Sub
        ' iSMI, or else the selected deck, selects which loaded entry is written. Out of range,
        ' nothing is written.
        If iSMI < 0 Then iSMI = modProject.iSMI
        If iSMI > Project.SMInputFiles.Count - 1 Then Exit Sub

        Dim actSMIF As strSMInput = Project.SMInputFiles(iSMI)

        Dim theInputLine As String

        Dim FS As System.IO.FileStream
        Dim SW As System.IO.StreamWriter
        '
        ' save the mesh generator input file
        '
        FS = New System.IO.FileStream(FileName, IO.FileMode.Create, IO.FileAccess.Write)
        SW = New System.IO.StreamWriter(FS)
        With SW

            .WriteLine(actSMIF.Name)

            .WriteLine("HULF")
            .WriteLine(actSMIF.IDHF)
            .WriteLine(actSMIF.HFileName)

            .WriteLine("TYPF")
            .WriteLine(actSMIF.ITYPF)
            If actSMIF.ITYPF = 0 Then
            ElseIf actSMIF.ITYPF = 1 Then
                ' #0.000# gives three or four decimals: 1.5 becomes 1.500, 1.23456 becomes 1.2346.
                theInputLine = actSMIF.XBF.ToString("#0.000#")
                theInputLine += " " + actSMIF.ZBF.ToString("#0.000#")
                .WriteLine(theInputLine)

                theInputLine = actSMIF.XBF1.ToString("#0.000#")
                theInputLine += " " + actSMIF.ZBF1.ToString("#0.000#")
                .WriteLine(theInputLine)
            ElseIf actSMIF.ITYPF = 2 Then
                theInputLine = actSMIF.XBF.ToString("#0.000#")
                .WriteLine(theInputLine)
            End If

            .WriteLine("TYPA")
            .WriteLine(actSMIF.ITYPA)
            If actSMIF.ITYPA = 0 Then
            ElseIf actSMIF.ITYPA = 1 Then
                theInputLine = actSMIF.XBA.ToString("#0.000#")
                theInputLine += " " + actSMIF.ZBA.ToString("#0.000#")
                .WriteLine(theInputLine)

                theInputLine = actSMIF.XBA1.ToString("#0.000#")
                theInputLine += " " + actSMIF.ZBA1.ToString("#0.000#")
                .WriteLine(theInputLine)

                theInputLine = actSMIF.XKR.ToString("#0.000#")
                theInputLine += " " + actSMIF.ZKR.ToString("#0.000#")
                .WriteLine(theInputLine)
            ElseIf actSMIF.ITYPA = 2 Then
            ElseIf actSMIF.ITYPA = 21 Then ' skeg
                theInputLine = actSMIF.XBA.ToString("#0.000#")
                .WriteLine(theInputLine)
            End If

            .WriteLine("DRAUGHT")
            ' #0.0# keeps one or two decimals, so 3 becomes 3.0; #0 rounds to a whole number.
            .WriteLine(actSMIF.T.ToString("#0.0#"))

            .WriteLine("IRREG")
            .WriteLine(actSMIF.IRR.ToString("#0"))

            .WriteLine("KNUCK")
            .WriteLine(actSMIF.IKN.ToString("#0"))

            .WriteLine("TRIM")
            .WriteLine(actSMIF.TANG.ToString("#0.0#"))

            .WriteLine("HEEL")
            .WriteLine(actSMIF.HANG.ToString("#0.0#"))

            .WriteLine("STKN")
            theInputLine = actSMIF.XKN1.ToString("#0.000#")
            theInputLine += " " + actSMIF.ZKN1.ToString("#0.000#")
            .WriteLine(theInputLine)

            .WriteLine("ABOV")
            .WriteLine(actSMIF.IAB.ToString("#0"))

            .WriteLine("FLAT")
            .WriteLine(actSMIF.IFL.ToString("#0"))

            .WriteLine("XOFF")
            .WriteLine(actSMIF.XOFF.ToString("#0.0#"))

            .WriteLine("YOFF")
            .WriteLine(actSMIF.YOFF.ToString("#0.0#"))

            .WriteLine("ALFA")
            theInputLine = actSMIF.A1.ToString("#0.0#")
            theInputLine += " " + actSMIF.A2.ToString("#0.0#")
            .WriteLine(theInputLine)

            .WriteLine("MPAR")
            theInputLine = actSMIF.NLONG.ToString("#0")
            theInputLine += " " + actSMIF.NTOCZ.ToString("#0")
            .WriteLine(theInputLine)

            .WriteLine("ENDM")

            ' Closing the writer also flushes it and closes the FileStream.
            .Close()
        End With

    End Sub

    ''' <summary>
    ''' Runs the mesh generator on a deck file. ErrCode(0) is preset to 1, so if the call fails and
    ''' On Error Resume Next continues past it, failure is still reported; success needs all 1000
    ''' entries zero.
    ''' </summary>
    Public Sub RunSolver(ByVal SMIFileName As String)
        On Error Resume Next
        ReDim ErrCode(0 To 999)     ' vector containing solver errors
        ErrCode(0) = 1

        ' separate file name from path, then pass the path name first
        Dim pp As String = sbExtract(SMIFileName, IO.Path.DirectorySeparatorChar, True)
        Dim anyerror As Boolean
        Dim InputFilePath_LEN As Long = Len(pp)
        Dim InputFileName_LEN As Long = Len(SMIFileName)

        RUNMMG(pp, InputFilePath_LEN, SMIFileName, InputFileName_LEN, ErrCode)

        Dim i As Integer
        For i = 0 To 999
            If ErrCode(i) <> 0 Then
                anyerror = True
                Exit For
            End If
        Next i

        If anyerror Then
            MsgBox("Mesh generation failed. For details see MMGSOL.LOG in local working directory!", MsgBoxStyle.Critical, "EVNETIX")
            Exit Sub
        End If
    End Sub

End Module
