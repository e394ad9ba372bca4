''' <summary>004 nahtgruppe.exe: Elementgruppen je Paar von Platteneigenschaften an einer Naht.</summary>
Module NahtgruppeTests
    ''' <summary>Zwei Bleche (Eigenschaften 2 und 3) stoßen an den Knoten 3 und 6 zusammen; Element 4
    ''' (Eigenschaft 2) liegt abseits der Naht.</summary>
    Private Sub Modell004()
        Modell.Neu({"version 1141", "node 1 0 0 0", "node 2 1 0 0", "node 3 2 0 0", "node 4 0 1 0", "node 5 1 1 0", "node 6 2 1 0",
                    "node 7 2 0 1", "node 8 2 1 1", "node 9 -1 0 0", "node 10 -1 1 0",
                    "elem 1 17 4 2 1 2 5 4", "elem 2 17 4 2 2 3 6 5", "elem 3 17 4 3 3 6 8 7", "elem 4 17 4 2 9 1 4 10",
                    "prop 2 17 1 2 Blech 2", "prop 3 17 1 3 Blech 3", "matl 1 Stahl", "view 1 0 0 0 0"})
    End Sub

    Private Function Starte(ByVal auswahl As String) As String
        Return Programm.Starte("winLIFE/nahtgruppe.exe", Sub(b)
                                                             Dim f As Form = b.Formular("Form1")
                                                             b.Setze(f, "E_ID", "10")
                                                             b.Setze(f, "E_TITLE", "Naht")
                                                             b.Klicke(f, "B_start")
                                                         End Sub, auswahl).Ausgabe.ToString()
    End Function

    ''' <summary>Gruppe 10 "Naht 2 - 3" mit den Nahtelementen 2 und 3, dann die Sammelgruppe 11.</summary>
    Public Sub Nahtgruppen()
        Modell004()
        Dim ausgabe As String = Starte("1 2 3 4")
        Gleich("10 Naht 2 - 3", Modell.Satz("group", 10), "Nahtgruppe")
        Gleich("10 2 3", Modell.Satz("groupelems", 10), "Elemente der Naht")
        Gleich("11 Naht_summary", Modell.Satz("group", 11), "Sammelgruppe")
        Gleich("11 2 3", Modell.Satz("groupelems", 11), "Elemente der Sammelgruppe")
        Pruefe(ausgabe.Contains("[0] 2 weld seam groups created."), ausgabe)
    End Sub

    ''' <summary>Nur Elemente einer Eigenschaft: keine Gruppe, Meldung mit Schwere 3.</summary>
    Public Sub KeineNaht()
        Modell004()
        Dim ausgabe As String = Starte("1 2 4")
        Gleich(0, Modell.Saetze("group").Count, "Gruppen")
        Pruefe(ausgabe.Contains("[3] 0 weld seam groups created."), ausgabe)
    End Sub

    ''' <summary>Button1 schließt, ohne etwas zu ändern.</summary>
    Public Sub Schliessen()
        Modell004()
        Dim vorher As String = File.ReadAllText(Modell.Datei)
        Programm.Starte("winLIFE/nahtgruppe.exe", Sub(b) b.Klicke(b.Formular("Form1"), "Button1"))
        Gleich(vorher, File.ReadAllText(Modell.Datei), "Modell")
    End Sub
End Module
