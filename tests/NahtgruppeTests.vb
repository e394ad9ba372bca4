''' <summary>004 nahtgruppe.exe: Elementgruppen je Paar von Platteneigenschaften an einer Naht.</summary>
Module NahtgruppeTests
    ''' <summary>Zwei Bleche (Eigenschaften 2 und 3) stoßen an den Knoten 3 und 6 zusammen; Element 4
    ''' (Eigenschaft 2) liegt abseits der Naht. Mit zweiterNaht stößt Element 5 (Eigenschaft 4) an den
    ''' Knoten 9 und 10 an Element 4, und es gibt schon eine Gruppe 12 mit Element 1.</summary>
    Private Sub Modell004(Optional ByVal zweiteNaht As Boolean = False)
        Dim z As New List(Of String) From {"version 1141", "node 1 0 0 0", "node 2 1 0 0", "node 3 2 0 0", "node 4 0 1 0", "node 5 1 1 0", "node 6 2 1 0",
                    "node 7 2 0 1", "node 8 2 1 1", "node 9 -1 0 0", "node 10 -1 1 0",
                    "elem 1 17 4 2 1 2 5 4", "elem 2 17 4 2 2 3 6 5", "elem 3 17 4 3 3 6 8 7", "elem 4 17 4 2 9 1 4 10",
                    "prop 2 17 1 2 Blech 2", "prop 3 17 1 3 Blech 3", "matl 1 Stahl", "view 1 0 0 0 0"}
        If zweiteNaht Then z.AddRange({"node 11 -1 0 1", "node 12 -1 1 1", "elem 5 17 4 4 9 10 12 11", "prop 4 17 1 4 Blech 4", "group 12 Alt", "groupelems 12 1"})
        Modell.Neu(z)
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

    ''' <summary>Zwei Nähte neben einer Gruppe mit höherer ID: die Sammelgruppe 12 hält genau die Elemente
    ''' der Nahtgruppen 10 und 11 (nicht die der alten Gruppe 12), gezählt werden drei Gruppen.</summary>
    Public Sub ZweiNaehte()
        Modell004(True)
        Dim ausgabe As String = Starte("1 2 3 4 5")
        Gleich("11 Naht 2 - 4", Modell.Satz("group", 11), "zweite Nahtgruppe")
        Gleich("11 4 5", Modell.Satz("groupelems", 11), "Elemente der zweiten Naht")
        Gleich("12 2 3 4 5", Modell.Satz("groupelems", 12), "Elemente der Sammelgruppe")
        Pruefe(ausgabe.Contains("[0] 3 weld seam groups created."), ausgabe)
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
