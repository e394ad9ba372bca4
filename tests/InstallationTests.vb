''' <summary>005 ToolsEinbinden.exe: kopiert die Programme nach ExePath\winLIFE\ und legt das Menü an.</summary>
Module InstallationTests
    Private ReadOnly Titel As String() = {"Oberflächengruppe erzeugen", "Oberflächenelemente erzeugen", "Schweissnahtgruppen erzeugen",
        "Spannungen für winLIFE exportieren", "Schäden importieren", "Knotenliste ausgeben", "Elementliste ausgeben"}
    Private ReadOnly Programme As String() = {"oberflgruppe", "oberflplates", "nahtgruppe", "winLIFEexport", "importneutral", "knotengruppe", "elementgruppe"}
    Private Ziel As String

    ''' <summary>Modell mit ExePath (leer: ohne) und den Menüzeilen; gestartet wird aus stage/, wo winLIFE/ liegt.</summary>
    Private Sub Modell005(ByVal mitExePath As Boolean, ByVal menue As IEnumerable(Of String))
        Ziel = Path.Combine(Path.GetTempPath(), "winlife-femap-" & Process.GetCurrentProcess().Id) & "/"
        Dim z As New List(Of String) From {"version 1141"}
        If mitExePath Then z.Add("exepath " & Ziel)
        z.AddRange(menue)
        Modell.Neu(z)
        Environment.CurrentDirectory = Bereit
    End Sub

    ''' <summary>Das Menü nach einer Installation: winLIFE (sichtbar oder nicht) mit seinen sieben Befehlen.</summary>
    Private Function Installiert(ByVal sichtbar As Integer) As List(Of String)
        Dim z As New List(Of String) From {"menu 1 0 1 File", "menu 2 0 " & sichtbar & " winLIFE"}
        For i As Integer = 0 To 6
            z.Add("menu " & (i + 3) & " 2 1 " & Titel(i))
        Next
        For i As Integer = 0 To 6
            z.Add("command " & (i + 1) & " " & Titel(i) & "|" & Ziel & "winLIFE\" & Programme(i) & ".exe")
        Next
        Return z
    End Function

    ''' <summary>Startet die Installation und gibt die beiden Zeilen des Fensters zurück, wenn OK erscheint.</summary>
    Private Function Installiere() As String
        Dim text As String = Nothing
        Programm.Starte("ToolsEinbinden.exe", Sub(b)
                                                   Dim f As Form = b.Formular("Form2")
                                                   b.WarteBis(Function() b.Feld(f, "lblDateipfad").Text <> "lblDateipfad" AndAlso b.Feld(f, "cmdfertigOK").Visible, "Ende der Suche")
                                                   text = If(b.Feld(f, "lblsuchen").Visible, b.Feld(f, "lblsuchen").Text & " | ", "") & b.Feld(f, "lblDateipfad").Text
                                                   f.Invoke(New Action(AddressOf f.Close))
                                               End Sub)
        Return text
    End Function

    ''' <summary>Ein sichtbares Menü winLIFE mit je einem Eintrag je Befehl, sieben Benutzerbefehle, die Dateien kopiert.</summary>
    Private Sub PruefeInstallation()
        Dim menues As List(Of String) = Modell.Saetze("menu")
        Dim winlife As List(Of String) = menues.FindAll(Function(m) m.EndsWith(" 0 1 winLIFE"))
        Gleich(1, winlife.Count, "sichtbares Menü winLIFE")
        Gleich(1, menues.FindAll(Function(m) m.EndsWith(" winLIFE")).Count, "Menüs winLIFE")
        Dim id As String = winlife(0).Split(" "c)(0)
        Gleich(9, menues.Count, "Menüeinträge")
        Dim befehle As List(Of String) = Modell.Saetze("command")
        Gleich(7, befehle.Count, "Benutzerbefehle")
        For i As Integer = 0 To 6
            Dim t As String = Titel(i)
            Gleich(1, menues.FindAll(Function(m) m.EndsWith(" " & id & " 1 " & t)).Count, t)
            Gleich(1, befehle.FindAll(Function(c) c.EndsWith(" " & t & "|" & Ziel & "winLIFE\" & Programme(i) & ".exe")).Count, "Befehl " & t)
            For Each datei As String In {Programme(i) & ".exe", "de/" & Programme(i) & ".resources.dll"}
                Gleich(Convert.ToBase64String(File.ReadAllBytes(Path.Combine(Bereit, "winLIFE", datei))),
                       Convert.ToBase64String(File.ReadAllBytes(Ziel & "winLIFE/" & datei)), datei)
            Next
        Next
    End Sub

    ''' <summary>Erste Installation; ein kopiertes Programm startet danach aus dem Zielordner (deutsch).</summary>
    Public Sub ErsteInstallation()
        Modell005(True, {"menu 1 0 1 File"})
        Gleich("Fertig, winLIFE ist nun in FEMAP integriert | Die winLIFE Dateien befinden sich im Verzeichnis " & Ziel & "winLIFE\", Installiere(), "Fenster")
        PruefeInstallation()
        Environment.SetEnvironmentVariable("FEMAP_MODEL", Nothing)
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("de-DE")
        Dim text As String = Nothing
        Programm.Starte(Ziel & "winLIFE/oberflgruppe.exe", Sub(b) text = b.Meldung())
        Gleich("FEMAP ist nicht gestartet. Bitte zuerst FEMAP starten.", text, "installiertes Programm")
    End Sub

    ''' <summary>Wiederholung: die Dateien werden überschrieben, kein Menüeintrag und kein Befehl doppelt.</summary>
    Public Sub Wiederholung()
        Modell005(True, Installiert(1))
        Directory.CreateDirectory(Ziel & "winLIFE/de")
        File.WriteAllText(Ziel & "winLIFE/oberflgruppe.exe", "alt")
        Installiere()
        PruefeInstallation()
    End Sub

    ''' <summary>Ein verstecktes Menü winLIFE wird sichtbar gemacht, nicht verdoppelt.</summary>
    Public Sub VerstecktesMenue()
        Dim z As List(Of String) = Installiert(0)
        z.RemoveRange(2, 7)
        Modell005(True, z)
        Installiere()
        PruefeInstallation()
    End Sub

    ''' <summary>Aus einem Ordner ohne winLIFE\ gestartet: das Kopieren scheitert, FEMAP ist danach nicht
    ''' gesperrt (es schreibt das Modell zurück), ein Menü entsteht nicht.</summary>
    Public Sub FehlendeDateien()
        Modell005(True, {"menu 1 0 1 File"})
        Environment.CurrentDirectory = Directory.CreateDirectory(Ziel & "leer").FullName
        File.SetLastWriteTime(Modell.Datei, New Date(2000, 1, 1))
        Try
            Programm.Starte("ToolsEinbinden.exe", Sub(b)
                                                   End Sub)
        Catch ex As TargetInvocationException
            Pruefe(TypeOf ex.InnerException Is IOException, ex.ToString())
        End Try
        Pruefe(File.GetLastWriteTime(Modell.Datei).Year > 2000, "FEMAP entsperrt")
        Gleich(1, Modell.Saetze("menu").Count, "Menüs")
    End Sub

    Public Sub OhneExePath()
        Modell005(False, {})
        Gleich("!! Keine Femap Installation gefunden  !!", Installiere(), "Fenster")
        Gleich(0, Modell.Saetze("menu").Count, "Menüs")
    End Sub
End Module
