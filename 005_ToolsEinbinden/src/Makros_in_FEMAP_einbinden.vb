''' <summary>
''' Copies the winLIFE helper programs into the Femap folder and adds them as user commands under a
''' "winLIFE" menu. A rerun overwrites the files but skips menu entries whose titles already exist.
''' </summary>
Public Class Makros_in_FEMAP_einbinden
    Public Structure femap_return_values
        Dim count As Integer
        Dim Titles() As String
        Dim Cmds() As String
        Dim Args() As String
        Dim StartDir() As String
    End Structure

    Public Sub Einbinden(ByVal femap As Object, ByVal pfad As String)
        ' pfad must end in a backslash. Satellite resource assemblies for the German culture are
        ' looked up in a "de" folder beside each exe.
        Dim unterPfad = pfad & "de\"

        'Sichern des Zustands von Femap ist hier nicht notwendig, weil kein Eingriff in Femap gemacht wird

        'FEMAP soll nicht die Masseinheiten ändern, weil sonst der Zustand nicht gesichert werden kann
        femap.feAppLock()
        Try

        'Bibliotheken kopieren

        'Neue Verzeichnisse erzeugen
        System.IO.Directory.CreateDirectory(pfad)
        ' CreateDirectory does nothing when the folder already exists, so reruns don't fail here.
        System.IO.Directory.CreateDirectory(unterPfad)

        ' Relative to the current working directory, not to this program's location.
        Dim sourcePfad$ = ".\winLIFE\"

        ' Overwrite is on so a rerun replaces older copies. A failing copy throws out of this
        ' method before any menu change, after Femap is unlocked.
        System.IO.File.Copy(sourcePfad + "winLIFEexport.exe", pfad & "winLIFEexport.exe", True)
        System.IO.File.Copy(sourcePfad + "oberflplates.exe", pfad & "oberflplates.exe", True)
        System.IO.File.Copy(sourcePfad + "nahtgruppe.exe", pfad & "nahtgruppe.exe", True)
        System.IO.File.Copy(sourcePfad + "oberflgruppe.exe", pfad & "oberflgruppe.exe", True)
        System.IO.File.Copy(sourcePfad + "importneutral.exe", pfad & "importneutral.exe", True)
        System.IO.File.Copy(sourcePfad + "knotengruppe.exe", pfad & "knotengruppe.exe", True)
        System.IO.File.Copy(sourcePfad + "elementgruppe.exe", pfad & "elementgruppe.exe", True)
        System.IO.File.Copy(sourcePfad + "de\winLIFEexport.resources.dll", unterPfad & "winLIFEexport.resources.dll", True)
        System.IO.File.Copy(sourcePfad + "de\oberflplates.resources.dll", unterPfad & "oberflplates.resources.dll", True)
        System.IO.File.Copy(sourcePfad + "de\nahtgruppe.resources.dll", unterPfad & "nahtgruppe.resources.dll", True)
        System.IO.File.Copy(sourcePfad + "de\oberflgruppe.resources.dll", unterPfad & "oberflgruppe.resources.dll", True)
        System.IO.File.Copy(sourcePfad + "de\importneutral.resources.dll", unterPfad & "importneutral.resources.dll", True)
        System.IO.File.Copy(sourcePfad + "de\knotengruppe.resources.dll", unterPfad & "knotengruppe.resources.dll", True)
        System.IO.File.Copy(sourcePfad + "de\elementgruppe.resources.dll", unterPfad & "elementgruppe.resources.dll", True)

        'Benutzerkommandos erzeugen

        ' == Access the Menus ==
        ' Locate the menu named "winLIFE"
        Dim indexOfWinlife% = -1
        ' Femap fills these arrays through the ByRef arguments.
        Dim cntMnu% = 0 : Dim nmnuid() As Integer = Nothing : Dim vis() As Boolean = Nothing : Dim separator() As Boolean = Nothing : Dim titles() As String = Nothing
        Dim sichtbar As Boolean

        Dim rc% = femap.feGetToolbarCommands("Menu Bar", cntMnu, nmnuid, vis, separator, titles)
        ' The first top-level entry titled exactly "winLIFE" is reused, so only one submenu is
        ' created.
        For I% = 0 To cntMnu - 1
            ' Look for the winLIFE Submenu
            If titles(I) = "winLIFE" Then
                indexOfWinlife = nmnuid(I)      ' Get the ID of the found submenu
                sichtbar = vis(I)
                Exit For                        ' Get out of the loop
            End If
        Next

        ' Wenn winLIFE noch nicht existiert, neu anlegen
        If indexOfWinlife = -1 Then
            ' indexOfWinlife is passed by reference and receives the ID of the new submenu, which
            ' all entries below use.
            femap.feAddToolbarSubmenu("Menu Bar", 12, "winLIFE", indexOfWinlife)
        ElseIf Not sichtbar Then
            ' Unsichtbare Unterkommandos in sichtbares Menu ändern
            femap.feSetToolbarCommandVisible("Menu Bar", indexOfWinlife, True)
        End If

        ' The arrays are cleared so the sub-command query fills fresh ones. A new, empty submenu
        ' may leave titles as Nothing, hence the checks below.
        nmnuid = Nothing : vis = Nothing : titles = Nothing 'Variablen neu initialisieren

        ' Get All sub commands
        rc = femap.feGetToolbarSubCommands(indexOfWinlife, cntMnu, nmnuid, vis, titles)
        ' The user command is registered on every run. Only its menu entry is guarded, and the
        ' guard needs the same exact title.
        femap.feAddUserCommand("Oberflächengruppe erzeugen", pfad & "oberflgruppe.exe", "", "")
        Dim spEvent As Integer
        If titles Is Nothing OrElse Array.IndexOf(titles, "Oberflächengruppe erzeugen") = -1 Then
            rc = femap.feAddToolbarSubmenuUserCommand(indexOfWinlife, -1, "Oberflächengruppe erzeugen", "", spEvent)
        End If

        femap.feAddUserCommand("Oberflächenelemente erzeugen", pfad + "oberflplates.exe", "", "")
        If titles Is Nothing OrElse Array.IndexOf(titles, "Oberflächenelemente erzeugen") = -1 Then
            rc = femap.feAddToolbarSubmenuUserCommand(indexOfWinlife, -1, "Oberflächenelemente erzeugen", "", spEvent)
        End If

        femap.feAddUserCommand("Schweissnahtgruppen erzeugen", pfad & "nahtgruppe.exe", "", "")
        If titles Is Nothing OrElse Array.IndexOf(titles, "Schweissnahtgruppen erzeugen") = -1 Then
            rc = femap.feAddToolbarSubmenuUserCommand(indexOfWinlife, -1, "Schweissnahtgruppen erzeugen", "", spEvent)
        End If

        femap.feAddUserCommand("Spannungen für winLIFE exportieren", pfad & "winLIFEexport.exe", "", "")
        If titles Is Nothing OrElse Array.IndexOf(titles, "Spannungen für winLIFE exportieren") = -1 Then
            rc = femap.feAddToolbarSubmenuUserCommand(indexOfWinlife, -1, "Spannungen für winLIFE exportieren", "", spEvent)
        End If

        femap.feAddUserCommand("Schäden importieren", pfad + "importneutral.exe", "", "")
        If titles Is Nothing OrElse Array.IndexOf(titles, "Schäden importieren") = -1 Then
            rc = femap.feAddToolbarSubmenuUserCommand(indexOfWinlife, -1, "Schäden importieren", "", spEvent)
        End If

        femap.feAddUserCommand("Knotenliste ausgeben", pfad & "knotengruppe.exe", "", "")
        If titles Is Nothing OrElse Array.IndexOf(titles, "Knotenliste ausgeben") = -1 Then
            rc = femap.feAddToolbarSubmenuUserCommand(indexOfWinlife, -1, "Knotenliste ausgeben", "", spEvent)
        End If

        femap.feAddUserCommand("Elementliste ausgeben", pfad + "elementgruppe.exe", "", "")
        If titles Is Nothing OrElse Array.IndexOf(titles, "Elementliste ausgeben") = -1 Then
            rc = femap.feAddToolbarSubmenuUserCommand(indexOfWinlife, -1, "Elementliste ausgeben", "", spEvent)
        End If

        Finally
        'Nach letztem Zugriff wieder entsperren
        femap.feAppUnLock()
        End Try
    End Sub

End Class
