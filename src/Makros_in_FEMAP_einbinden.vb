' Einbinden copies seven helper executables into the target folder, overwriting older copies. It
' then finds or creates a winLIFE submenu in FEMAP's menu bar and registers each executable as a
' user command. A submenu entry is added only where its title is not listed yet, so repeated runs
' do not duplicate entries. Everything runs between feAppLock and feAppUnLock on the passed FEMAP
' object.
Imports System.IO
Public Class Makros_in_FEMAP_einbinden

    ''Fügt die Einträge in Femap ein.
    Public Sub Einbinden(ByVal femap As Object, ByVal pfad As String)

        Dim lock, Anzahl_Eintraege, count2, iRet As Integer
        Dim CommIDs() As Integer = Nothing
        Dim Exists() As Boolean = Nothing, User_Commands() As Boolean = Nothing, Titles() As String = Nothing
        Dim subMenuID As Integer = -1, winLIFEexist As Boolean = Nothing
        Dim removeSMID As Integer

        lock = femap.feAppLock

        ' CreateDirectory does nothing when the folder already exists, so a reinstall does not
        ' fail here.
        Directory.CreateDirectory(pfad)


        Dim pfad_meins As String
        ' This path is relative to the current working directory, not to this program's location;
        ' if the sources are not there, File.Copy throws FileNotFoundException and no menu entries
        ' are registered.
        pfad_meins = ".\" & "winLIFE\"


        '' Alle einzubindenen Programme in den Zielordner kopieren
        File.Copy(pfad_meins & "winLIFEexport.exe", pfad & "winLIFEexport.exe", True)


        '' Flächen anlegen
        File.Copy(pfad_meins & "oberflplates.exe", pfad & "oberflplates.exe", True)


        '' Nahtgruppe anlegen
        File.Copy(pfad_meins & "nahtgruppe.exe", pfad & "nahtgruppe.exe", True)


        '' Flächengruppe anlegen
        File.Copy(pfad_meins & "oberflgruppe.exe", pfad & "oberflgruppe.exe", True)


        '' Import
        File.Copy(pfad_meins & "importneutral.exe", pfad & "importneutral.exe", True)


        '' Exports
        File.Copy(pfad_meins & "knotengruppe.exe", pfad & "knotengruppe.exe", True)
        File.Copy(pfad_meins & "elementgruppe.exe", pfad & "elementgruppe.exe", True)



        #Region "get Toolbar"
        ''Prüfen, ob schon Menüeinträge vorhanden sind

        iRet = femap.feGetToolbarCommands("Menu Bar", Anzahl_Eintraege, CommIDs, Exists, User_Commands, Titles)

        ' The first entry titled winLIFE wins; if none matches, subMenuID keeps -1.
        For count2 = 0 To Anzahl_Eintraege - 1
            If Titles(count2) = "winLIFE" Then
                subMenuID = CommIDs(count2)
                winLIFEexist = Exists(count2)
                Exit For
            End If
        Next

        ' -1 means there is no winLIFE submenu yet; the call is expected to return the new ID in
        ' subMenuID for the calls below.
        If subMenuID = -1 Then
            femap.feAddToolbarSubmenu("Menu Bar", 12, "winLIFE", subMenuID)
        Else
            ' A found but hidden submenu is shown again instead of being added a second time.
            If winLIFEexist = False Then
                femap.feSetToolbarCommandVisible("Menu Bar", subMenuID, True)
            End If
        End If
        ' Cleared so the next call fills fresh arrays; afterwards Titles lists the submenu's own
        ' entries, not the menu bar.
        CommIDs = Nothing
        Exists = Nothing
        Titles = Nothing

        iRet = femap.feGetToolbarSubCommands(subMenuID, Anzahl_Eintraege, CommIDs, Exists, Titles)


        #End Region


        #Region "add new commands into FEAMP"
        ''Die Einbindung passiert erst hier.
        iRet = femap.feAddUserCommand("Create surface group", pfad & "oberflgruppe.exe", "", "")

        ' Adds the menu entry only when the title is missing. For example, on a rerun IndexOf
        ' finds the title and this step is skipped. Titles Is Nothing is treated as an empty
        ' submenu.
        If Titles Is Nothing OrElse Array.IndexOf(Titles, "Create surface group") = -1 Then
            iRet = femap.feAddToolbarSubmenuUserCommand(subMenuID, -1, "Create surface group", "", removeSMID)
        End If

        iRet = femap.feAddUserCommand("Create surface plate", pfad & "oberflplates.exe", "", "")

        If Titles Is Nothing OrElse Array.IndexOf(Titles, "Create surface plate") = -1 Then
            iRet = femap.feAddToolbarSubmenuUserCommand(subMenuID, -1, "Create surface plate", "", removeSMID)
        End If

        iRet = femap.feAddUserCommand("Create weld groups", pfad & "nahtgruppe.exe", "", "")

        If Titles Is Nothing OrElse Array.IndexOf(Titles, "Create weld groups") = -1 Then
            iRet = femap.feAddToolbarSubmenuUserCommand(subMenuID, -1, "Create weld groups", "", removeSMID)
        End If

        iRet = femap.feAddUserCommand("Start data export for winLIFE", pfad & "winLIFEexport.exe", "", "")

        If Titles Is Nothing OrElse Array.IndexOf(Titles, "Start data export for winLIFE") = -1 Then
            iRet = femap.feAddToolbarSubmenuUserCommand(subMenuID, -1, "Start data export for winLIFE", "", removeSMID)
        End If

        iRet = femap.feAddUserCommand("Data import from winLIFE", pfad & "importneutral.exe", "", "")

        If Titles Is Nothing OrElse Array.IndexOf(Titles, "Data import from winLIFE") = -1 Then
            iRet = femap.feAddToolbarSubmenuUserCommand(subMenuID, -1, "Data import from winLIFE", "", removeSMID)
        End If

        iRet = femap.feAddUserCommand("Export node list", pfad & "knotengruppe.exe", "", "")

        If Titles Is Nothing OrElse Array.IndexOf(Titles, "Export node list") = -1 Then
            iRet = femap.feAddToolbarSubmenuUserCommand(subMenuID, -1, "Export node list", "", removeSMID)
        End If

        iRet = femap.feAddUserCommand("Export element list", pfad & "elementgruppe.exe", "", "")

        If Titles Is Nothing OrElse Array.IndexOf(Titles, "Export element list") = -1 Then
            iRet = femap.feAddToolbarSubmenuUserCommand(subMenuID, -1, "Export element list", "", removeSMID)
        End If

        #End Region


        lock = femap.feAppUnLock

    End Sub
    Structure femap_return_values
        Dim count As Integer
        Dim Titles() As String
        Dim Cmds() As String
        Dim Args() As String
        Dim StartDir() As String
    End Structure



End Class
