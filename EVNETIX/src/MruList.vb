''' <summary>
''' Recently used files at the end of a File menu. The list is kept in a text file named after the
''' application in the user's application-data folder, one file name a line, newest first.
''' </summary>
Public Class MruList
    Public Event OpenFile(ByVal file_name As String)

    Private m_FileMenu As ToolStripMenuItem
    Private m_NumFiles As Integer
    Private m_ListFile As String
    Private m_FileNames As New List(Of String)
    Private m_MenuItems As New List(Of ToolStripItem)

    Public Sub New(ByVal application_name As String, ByVal file_menu As ToolStripMenuItem, ByVal num_files As Integer)
        m_FileMenu = file_menu
        m_NumFiles = num_files
        m_ListFile = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), application_name & ".mru")
        If IO.File.Exists(m_ListFile) Then
            For Each strLine As String In IO.File.ReadAllLines(m_ListFile)
                If strLine <> "" And m_FileNames.Count < m_NumFiles Then m_FileNames.Add(strLine)
            Next
        End If
        ShowFiles()
    End Sub

    ''' <summary>Puts the file at the top of the list, drops its older entry and saves the list.</summary>
    Public Sub Add(ByVal file_name As String)
        m_FileNames.Remove(file_name)
        m_FileNames.Insert(0, file_name)
        If m_FileNames.Count > m_NumFiles Then m_FileNames.RemoveRange(m_NumFiles, m_FileNames.Count - m_NumFiles)
        Try
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(m_ListFile))
            IO.File.WriteAllLines(m_ListFile, m_FileNames.ToArray)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "MruList")
        End Try
        ShowFiles()
    End Sub

    Private Sub ShowFiles()
        For Each mi As ToolStripItem In m_MenuItems
            m_FileMenu.DropDownItems.Remove(mi)
        Next
        m_MenuItems.Clear()
        For i As Integer = 0 To m_FileNames.Count - 1
            Dim mi As New ToolStripMenuItem("&" & (i + 1).ToString & " " & FileTitle(m_FileNames(i)))
            mi.Tag = m_FileNames(i)
            mi.ToolTipText = m_FileNames(i)
            AddHandler mi.Click, AddressOf MruItem_Click
            m_FileMenu.DropDownItems.Add(mi)
            m_MenuItems.Add(mi)
        Next
    End Sub

    Private Sub MruItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent OpenFile(CType(sender, ToolStripMenuItem).Tag)
    End Sub
End Class
