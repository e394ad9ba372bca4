''' <summary>Jedes Programm, ohne laufendes FEMAP gestartet, zeigt seine eigene Meldung und endet.</summary>
Module OhneFemapTests
    Private Sub OhneFemap(ByVal exe As String, ByVal erwartet As String)
        ' Modell.Neu sets FEMAP_MODEL, so clearing it leaves the program with no model to attach
        ' to.
        Environment.SetEnvironmentVariable("FEMAP_MODEL", Nothing)
        Dim text As String = Nothing
        ' The text is captured from the handler thread into the local variable through the
        ' closure.
        Programm.Starte(exe, Sub(p) text = p.Meldung())
        Gleich(erwartet, text, exe)
    End Sub

    Public Sub Oberflgruppe()
        OhneFemap("winLIFE/oberflgruppe.exe", "FEMAP is not running. Start FEMAP first.")
    End Sub

    ''' <summary>002 stellt die Oberfläche fest auf de-AT und meldet deutsch.</summary>
    Public Sub WinLIFEexport()
        ' The expected German text shows that 002 ignores the test's culture.
        OhneFemap("winLIFE/winLIFEexport.exe", "FEMAP ist nicht gestartet. Bitte zuerst FEMAP starten.")
    End Sub

    Public Sub Oberflplates()
        OhneFemap("winLIFE/oberflplates.exe", "FEMAP is not running. Start FEMAP first.")
    End Sub

    Public Sub Nahtgruppe()
        OhneFemap("winLIFE/nahtgruppe.exe", "FEMAP is not running. Start FEMAP first.")
    End Sub

    Public Sub Elementgruppe()
        OhneFemap("winLIFE/elementgruppe.exe", "FEMAP is not running. Start FEMAP first.")
    End Sub

    Public Sub Knotengruppe()
        OhneFemap("winLIFE/knotengruppe.exe", "FEMAP is not running. Start FEMAP first.")
    End Sub

    ''' <summary>Das Installationsprogramm zeigt seinen Fehlertext im eigenen Fenster; OK beendet es.</summary>
    Public Sub ToolsEinbinden()
        ' As in OhneFemap, the variable is cleared so that the installer finds no running FEMAP.
        Environment.SetEnvironmentVariable("FEMAP_MODEL", Nothing)
        Programm.Starte("ToolsEinbinden.exe", Sub(p)
                                                   Dim f As Form = p.Formular("Form2")
                                                   ' Waits until the label has left its design-time
                                                   ' text and the OK button is shown, so the search has
                                                   ' finished.
                                                   p.WarteBis(Function() p.Feld(f, "lblDateipfad").Text <> "lblDateipfad" AndAlso p.Feld(f, "cmdfertigOK").Visible, "Ende der Suche")
                                                   Dim text As String = p.Feld(f, "lblDateipfad").Text
                                                   Pruefe(text.StartsWith("F E H L E R: FEMAP ist nicht gestartet!"), text)
                                                   p.Klicke(f, "cmdfertigOK")
                                               End Sub)
        ' The test passes only if OK ends the whole process; if Starte returns here, the program
        ' stayed alive and the test fails.
        Throw New Exception("OK beendet das Programm nicht")
    End Sub
End Module
