''' <summary>
''' Stand-in for FEMAP's COM object "femap.model" (FEMAP is a host program and is not rebuilt
''' here), with only the members that the installer calls. FEMAP counts as running when the
''' setting FEMAP_EXEPATH is set: that is its ExePath. Its menus and user commands start empty
''' and are kept in femap_menus.txt in that folder, one tab-separated line each.
''' </summary>
<ProgId("femap.model")>
Public Class FemapModel
    Private ReadOnly Menus As New List(Of String())     ' parent (toolbar or submenu id), id, shown, user command, title
    Private ReadOnly Commands As New List(Of String())  ' title, command, args, start dir

    Public ReadOnly Property ExePath As String

    Public Sub New()
        ExePath = Environment.GetEnvironmentVariable("FEMAP_EXEPATH")
        If ExePath Is Nothing Then Throw New InvalidOperationException("FEMAP is not running")
        If File.Exists(MenuFile) Then
            For Each line In File.ReadAllLines(MenuFile)
                Dim fields = line.Split(ControlChars.Tab)
                If fields(0) = "menu" Then Menus.Add(fields.Skip(1).ToArray()) Else Commands.Add(fields.Skip(1).ToArray())
            Next
        End If
    End Sub

    Private ReadOnly Property MenuFile As String
        Get
            Return Path.Combine(ExePath, "femap_menus.txt")
        End Get
    End Property

    Private Sub Save()
        File.WriteAllLines(MenuFile, Menus.Select(Function(m) "menu" & vbTab & String.Join(vbTab, m)).Concat(
                                     Commands.Select(Function(c) "command" & vbTab & String.Join(vbTab, c))))
    End Sub

    ' FEMAP's lock keeps its user out while a program works on it; here there is no user.
    Public Function feAppLock() As Integer
        Return 0
    End Function

    Public Function feAppUnLock() As Integer
        Return 0
    End Function

    Public Function feGetToolbarCommands(toolbar As String, ByRef count As Integer, ByRef ids As Integer(), ByRef shown As Boolean(),
                                         ByRef userCommands As Boolean(), ByRef titles As String()) As Integer
        Dim entries = Menus.Where(Function(m) m(0) = toolbar).ToArray()
        count = entries.Length
        ids = entries.Select(Function(m) CInt(m(1))).ToArray()
        shown = entries.Select(Function(m) CBool(m(2))).ToArray()
        userCommands = entries.Select(Function(m) CBool(m(3))).ToArray()
        titles = entries.Select(Function(m) m(4)).ToArray()
        Return 0
    End Function

    Public Function feGetToolbarSubCommands(submenu As Integer, ByRef count As Integer, ByRef ids As Integer(), ByRef shown As Boolean(),
                                            ByRef titles As String()) As Integer
        Return feGetToolbarCommands(CStr(submenu), count, ids, shown, Nothing, titles)
    End Function

    Public Function feAddToolbarSubmenu(toolbar As String, position As Integer, title As String, ByRef id As Integer) As Integer
        id = AddEntry(toolbar, position, False, title)
        Return 0
    End Function

    Public Function feAddToolbarSubmenuUserCommand(submenu As Integer, position As Integer, title As String, description As String,
                                                   ByRef id As Integer) As Integer
        id = AddEntry(CStr(submenu), position, True, title)
        Return 0
    End Function

    ' Puts a shown entry with a new id at the position among its parent's entries; -1 or past the end puts it last.
    Private Function AddEntry(parent As String, position As Integer, userCommand As Boolean, title As String) As Integer
        Dim id = 1 + Menus.Select(Function(m) CInt(m(1))).DefaultIfEmpty(0).Max()
        Dim siblings = Menus.Where(Function(m) m(0) = parent).ToList()
        Dim at = If(position >= 0 AndAlso position < siblings.Count, Menus.IndexOf(siblings(position)), Menus.Count)
        Menus.Insert(at, {parent, CStr(id), CStr(True), CStr(userCommand), title})
        Save()
        Return id
    End Function

    Public Function feSetToolbarCommandVisible(toolbar As String, id As Integer, visible As Boolean) As Integer
        For Each entry In Menus.Where(Function(m) m(0) = toolbar AndAlso m(1) = CStr(id))
            entry(2) = CStr(visible)
        Next
        Save()
        Return 0
    End Function

    ' A user command is kept under its title: adding it again replaces it.
    Public Function feAddUserCommand(title As String, command As String, args As String, startDir As String) As Integer
        Commands.RemoveAll(Function(c) c(0) = title)
        Commands.Add({title, command, args, startDir})
        Save()
        Return 0
    End Function
End Class

''' <summary>
''' Stands in for COM's look-up of a running server, which Mono's Visual Basic runtime lacks.
''' Form2's GetObject(Nothing, "femap.model") finds this module before Interaction.GetObject.
''' </summary>
Public Module RunningObjects
    Public Function GetObject(Optional PathName As String = Nothing, Optional [Class] As String = Nothing) As Object
        If PathName Is Nothing Then Return CreateObject([Class])
        Return Interaction.GetObject(PathName, [Class])
    End Function
End Module
