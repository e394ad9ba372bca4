''' <summary>003 oberflplates.exe: Oberflächenplatten auf ausgewählten freien Flächen der Solids.</summary>
Module OberflplatesTests
    ''' <summary>
    ''' One unit-cube brick on nodes 1 to 8 with property 1; weitere adds materials after it, and
    ''' the view record is always appended last.
    ''' </summary>
    Private Function Modell003(ByVal ansicht As String, ParamArray weitere As String()) As List(Of String)
        Dim z As New List(Of String) From {"version 1141", "node 1 0 0 0", "node 2 1 0 0", "node 3 1 1 0", "node 4 0 1 0",
            "node 5 0 0 1", "node 6 1 0 1", "node 7 1 1 1", "node 8 0 1 1", "elem 1 25 8 1 1 2 3 4 5 6 7 8", "prop 1 25 1 0 Volumen"}
        z.AddRange(weitere)
        z.Add(ansicht)
        Return z
    End Function

    ''' <summary>
    ''' Fills in ID, title and thickness, then presses B_OK; Klicke does not wait, so the caller
    ''' reads any resulting message with Meldung.
    ''' </summary>
    Private Sub Kopfdaten(ByVal b As Programm, ByVal f As Form, ByVal id As String, ByVal dicke As String)
        b.Setze(f, "E_ID", id)
        b.Setze(f, "E_TITLE", "Deckfläche")
        b.Setze(f, "E_DICKE", dicke)
        b.Klicke(f, "B_OK")
    End Sub

    ''' <summary>Die ausgewählte Plot-Planar-Platte (3, die Deckfläche) wird Platte der neuen Eigenschaft 5
    ''' in Gruppe 5; die übrigen Hilfsplatten, Gruppe und Eigenschaft 9999 sind fort, die Ansicht wie vorher.</summary>
    Public Sub Oberflaechenplatten()
        ' View "1 2 1 4 1" must come back unchanged (checked below); the two materials give the
        ' list two entries.
        Modell.Neu(Modell003("view 1 2 1 4 1", "matl 1 Stahl", "matl 2 Alu"))
        Dim p As Programm = Programm.Starte("winLIFE/oberflplates.exe", Sub(b)
                                                                            Dim f As Form = b.Formular("Form1")
                                                                            Kopfdaten(b, f, "5", "0.002")
                                                                            ' Waehle does not wait, so the list must be filled
                                                                            ' first; index 1 is the second material, and the
                                                                            ' expected property line carries material 2.
                                                                            b.WarteBis(Function() CType(b.Feld(f, "LB_BOX"), ListBox).Items.Count = 2, "Materialliste")
                                                                            b.Waehle(f, "LB_BOX", 1)
                                                                        End Sub, "3")
        ' Plate 3 lies on the top face, nodes 5 6 7 8, with element type 17 and the new property
        ' 5.
        Gleich("3 17 4 5 5 6 7 8", Modell.Satz("elem", 3), "Platte")
        ' The brick and plate 3 remain: 2 elements.
        Gleich(2, Modell.Saetze("elem").Count, "Elemente")
        Gleich("5 17 2 0.002 Deckfläche", Modell.Satz("prop", 5), "Eigenschaft")
        Gleich("5 Deckfläche", Modell.Satz("group", 5), "Gruppe")
        Gleich("5 3", Modell.Satz("groupelems", 5), "Elemente der Gruppe")
        Gleich(Nothing, Modell.Satz("prop", 9999), "Plot-Planar-Eigenschaft")
        Gleich(Nothing, Modell.Satz("group", 9999), "Hilfsgruppe")
        Gleich("1 2 1 4 1", Modell.Satz("view", 1), "Ansicht")
        Pruefe(p.Ausgabe.ToString().Contains("[0] Surface plate group 5 >Deckfläche< has been created."), p.Ausgabe.ToString())
    End Sub

    ''' <summary>B_OK prüft Dicke und ID und braucht Materialien.</summary>
    Public Sub Pruefungen()
        Modell.Neu(Modell003("view 1 0 0 0 0"))
        Programm.Starte("winLIFE/oberflplates.exe", Sub(b)
                                                        Dim f As Form = b.Formular("Form1")
                                                        ' Thickness 0 is below 1e-9 and 10.5 is above 10; ID
                                                        ' 0 and 1000000 lie outside 1 to 999999; only then
                                                        ' do valid values reach the material check.
                                                        Kopfdaten(b, f, "5", "0")
                                                        Gleich("The thickness must lie between 1e-9 and 10.", b.Meldung(), "Dicke 0")
                                                        Kopfdaten(b, f, "5", "10.5")
                                                        Gleich("The thickness must lie between 1e-9 and 10.", b.Meldung(), "Dicke 10.5")
                                                        Kopfdaten(b, f, "0", "1")
                                                        Gleich("The ID must lie between 1 and 999999.", b.Meldung(), "ID 0")
                                                        Kopfdaten(b, f, "1000000", "1")
                                                        Gleich("The ID must lie between 1 and 999999.", b.Meldung(), "ID 1000000")
                                                        Kopfdaten(b, f, "5", "1")
                                                        Gleich("The active model holds no material.", b.Meldung(), "kein Material")
                                                        ' A further message follows the no-material one; it
                                                        ' is closed without checking its text, so that
                                                        ' B_Abbrechen can be pressed.
                                                        b.Meldung()
                                                        b.Klicke(f, "B_Abbrechen")
                                                    End Sub)
    End Sub

    ''' <summary>Ein Material wählen und die Meldung lesen (Nothing: keine, die Auswahl bleibt leer);
    ''' danach steht das Modell wie vorher.</summary>
    Private Sub Abbruch(ByVal z As List(Of String), ByVal meldung As String)
        Modell.Neu(z)
        ' Snapshot of the model file, used afterwards to prove the aborted run left it as it was.
        Dim vorher As String = File.ReadAllText(Modell.Datei)
        Programm.Starte("winLIFE/oberflplates.exe", Sub(b)
                                                        Dim f As Form = b.Formular("Form1")
                                                        Kopfdaten(b, f, "5", "1")
                                                        ' Waits for at least one material entry, because
                                                        ' Waehle itself does not wait.
                                                        b.WarteBis(Function() CType(b.Feld(f, "LB_BOX"), ListBox).Items.Count > 0, "Materialliste")
                                                        b.Waehle(f, "LB_BOX", 0)
                                                        ' With no expected message, the test waits for the
                                                        ' GB_1 header group to be visible again instead.
                                                        If meldung IsNot Nothing Then Gleich(meldung, b.Meldung(), "Meldung") Else b.WarteBis(Function() b.Feld(f, "GB_1").Visible, "Kopfdaten")
                                                        b.Klicke(f, "B_Abbrechen")
                                                    End Sub, "")
        Gleich(vorher, File.ReadAllText(Modell.Datei), "Modell")
    End Sub

    ''' <summary>Ansicht im Modus 6 (gerendert): Meldung, das Modell bleibt.</summary>
    Public Sub Ansichtsmodus()
        ' View mode 6 is the rendered mode; the program refuses it.
        Abbruch(Modell003("view 1 6 0 0 0", "matl 1 Stahl"), "Switch the view to wireframe or dynamic rotation first.")
    End Sub

    ''' <summary>Ohne Solids: Meldung, das Modell bleibt.</summary>
    Public Sub OhneSolids()
        Dim z As List(Of String) = Modell003("view 1 0 0 0 0", "matl 1 Stahl")
        ' Only the brick is removed; the nodes stay, yet the message still reports no solids.
        z.RemoveAll(Function(s) s.StartsWith("elem"))
        Abbruch(z, "The active model holds no solid elements or no nodes.")
    End Sub

    ''' <summary>Leere Auswahl: Hilfsplatten, Hilfsgruppe und beide Eigenschaften wieder fort.</summary>
    Public Sub LeereAuswahl()
        ' Nothing as the message means the empty selection must end without any message.
        Abbruch(Modell003("view 1 0 0 0 0", "matl 1 Stahl"), Nothing)
    End Sub
End Module
