' Holds the project's hull data sets, each a collection of sections whose points carry X, Y, Z and
' an integer per point. A set is either created empty under a generated unique name or read from a
' PALLADA text file. The file holds a comment, ELPP, B and the section count, then for each
' section its X and point count followed by Y, Z and the integer of each point. Export writes the
' set at index iHull of Project.HullFiles in the same layout, not a set taken from this instance.
Imports EVNETIX.modDrawings
Imports bvbcsgl.bvbMath
Imports EVNETIX.modStrings
<Serializable()> Public Class clsHullFile
    Inherits CollectionBase
    ''' <summary>
    ''' Returns the untyped list entry with no bounds check, so an index outside 0 to Count-1 raises
    ''' an exception.
    ''' </summary>
    Public Function HullFile(ByVal ListID As Integer)
        Return List(ListID)
    End Function

    Public Function CreateNewHullData()
        AppIsBusy(Cursors.WaitCursor)

        Dim HF As New strHullFile

        ' The name search checks Project.HullFiles, not this instance. Because k starts at -1, the
        ' first candidate is "HullData-0". If "HullData-0" and "HullData-1" already exist, the
        ' loop ends on "HullData-2".
        Dim SeekName As Boolean = True
        Dim k As Integer = -1

        Do
            k = k + 1
            HF.Name = "HullData-" & k.ToString
            SeekName = False
            Dim existingHullFile As New strHullFile
            For Each existingHullFile In Project.HullFiles
                If existingHullFile.Name = HF.Name Then SeekName = True
            Next

        Loop Until SeekName = False

        ' A new set starts with an empty section collection, so callers can add sections at once
        ' without a null check.
        HF.Sections = New clsSection

        List.Add(HF)
        IsChanged = True
        ' The wait cursor set at entry is restored before returning True. No step in between can
        ' raise an error.
        AppIsBusy(Cursors.Default)
        CreateNewHullData = True
    End Function

    ' Name ============================================================================================================
    ''' <summary>Add a file with hull data, in PALLADA(*.dth) format to the hullfile collection</summary>
    Public Function AddHullFile(ByVal Name As String)

        ' Any read or parse error jumps to the handler, which shows a message and closes unit 1.
        ' The function then returns Nothing, and no set is added to the list.
        On Error GoTo err_AddHullFileToProject
        Dim hl As Integer
        Dim hi As Integer
        Dim ks As Integer
        Dim X As Single, Y As Single, Z As Single
        Dim kn As Integer
        Dim hDta As New strHullFile
        ' An empty name returns False before any file is opened.
        If Name = "" Then
            If Dir(Name) = "" Then Return False
            Return False
        End If
        hDta.Name = Name
        hDta.Sections = New clsSection

        FileOpen(1, hDta.Name, OpenMode.Input)
        Input(1, hDta.Comment)
        Input(1, hDta.ELPP)
        Input(1, hDta.B)
        Input(1, hDta.NSECT)
        For hl = 1 To hDta.NSECT
            Dim secData As New strSection
            secData.SecPts = New clsPoint
            ' X is read once per section, and every point of that section is stored with the same
            ' X.
            Input(1, X)
            Input(1, ks)
            For hi = 1 To ks
                Input(1, Y)
                Input(1, Z)
                Input(1, kn)
                secData.SecPts.AddPt(X, Y, Z, kn)
            Next
            hDta.Sections.AddSec(secData)
        Next
        FileClose(1)
        ' The set is added only after the whole file has been read, so a file that fails part-way
        ' leaves the collection unchanged.
        List.Add(hDta)

        Return True
err_AddHullFileToProject:
        MsgBox("Error reading hull data. Check file format.", MsgBoxStyle.Critical, "AddHullFile")
        FileClose(1)
        Exit Function
    End Function

    ' Name ============================================================================================================
    ''' <summary>Exports a hull file in PALLADA(*.dth), format</summary>
    Public Function ExportHullFile(ByVal Name As String)
        On Error GoTo err_ExportHullFile
        ' A negative iHull means no set is selected, and nothing is written.
        If iHull < 0 Then Return False
        Dim hDta As strHullFile = Project.HullFiles(iHull)
        If Name = "" Then
            If Dir(Name) = "" Then Return False
            Return False
        End If

        FileOpen(1, Name, OpenMode.Output)
        Dim Str As String = hDta.Comment
        PrintLine(1, Str)
        Str = Format(hDta.ELPP, F5) & vbTab & Format(hDta.B, F5) & vbTab & Format(hDta.Sections.Count, IF0)
        PrintLine(1, Str)
        ' The comment and header lines are already written at this point, so a set without
        ' sections leaves a two-line file and returns False.
        If hDta.Sections Is Nothing Or hDta.Sections.Count = 0 Then
            FileClose(1)
            Return False
        End If
        Dim section_i As Integer
        Dim SecPt_i As Integer
        Dim hullSection As strSection
        Dim SecPt As strPoint
        ' Sections inserted or removed in the table count too, so NSECT from the read is not used.
        For section_i = 0 To hDta.Sections.Count - 1
            hullSection = hDta.Sections.Item(section_i)
            ' The first point's X stands for the section's station. This matches the reader, which
            ' gives every point of a section the same X.
            SecPt = hullSection.SecPts.Item(0)
            Str = Format(SecPt.X, F5) & vbTab & Format(hullSection.SecPts.Count, IF0)
            PrintLine(1, Str)
            For SecPt_i = 0 To hullSection.SecPts.Count - 1
                SecPt = hullSection.SecPts.Item(SecPt_i)
                Str = Format(SecPt.Y, F5) & vbTab & Format(SecPt.Z, F5) & vbTab & Format(SecPt.IDKN, IF1)
                PrintLine(1, Str)
            Next
        Next
        FileClose(1)
        Return True
err_ExportHullFile:
        MsgBox("Error writing hull data.", MsgBoxStyle.Critical, "ExportHullFile")
        FileClose(1)
    End Function

    Public Function getSections(ByVal ListID As Integer)
        Dim secD As clsSection
        Dim Hyd As New strHullFile
        Hyd = List.Item(ListID)
        secD = Hyd.Sections
        Return secD
    End Function

    Public Overridable Overloads Function Add(ByVal value As strHullFile) As Integer
        List.Add(value)
    End Function
    Default Public Overridable Overloads Property Item(ByVal index As Integer) As strHullFile
        Get
            Return CType(List.Item(index), strHullFile)
        End Get
        Set(ByVal Value As strHullFile)
            List.Item(index) = Value
        End Set
    End Property
End Class
<Serializable()> Public Class clsSection
    Inherits CollectionBase
    Default Public Property Section(ByVal ListID As Integer) As strSection
        Get
            Return List.Item(ListID)
        End Get
        Set(value As strSection)
            List.Item(ListID) = value
        End Set
    End Property


    Public Function AddSec(ByVal newSection As strSection)
        ' The ID is the section's position when it is added, so sections read in order get IDs 0,
        ' 1, 2 and so on. The plain Add below leaves the ID as given.
        newSection.ID = List.Count
        List.Add(newSection)
        Return True
    End Function

    Public Overridable Overloads Function Add(ByVal value As strSection) As Integer
        List.Add(value)
    End Function
    Public Overridable Overloads Property Item(ByVal index As Integer) As strSection
        Get
            Return CType(List.Item(index), strSection)
        End Get
        Set(ByVal Value As strSection)
            List.Item(index) = Value
        End Set
    End Property
End Class
