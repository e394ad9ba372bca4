''' <summary>001 oberflgruppe.exe: Knotengruppe der Oberflächenknoten.</summary>
Module OberflgruppeTests
    ''' <summary>
    ''' The plate element 9 (property 2) on nodes 28 to 31 and the rod element 10 (property 3) on
    ''' nodes 32 and 33, added after the 27-node cube of 8 bricks when mitSolids is set.
    ''' </summary>
    Private Function Modell001(ByVal mitSolids As Boolean) As List(Of String)
        Dim z As List(Of String) = If(mitSolids, Modell.Wuerfel(), New List(Of String))
        ' InsertRange at index 0 keeps the version record first, ahead of the cube's node lines.
        z.InsertRange(0, {"version 1141", "node 28 5 0 0", "node 29 6 0 0", "node 30 6 1 0", "node 31 5 1 0", "node 32 8 0 0", "node 33 9 0 0"})
        z.AddRange({"elem 9 17 4 2 28 29 30 31", "elem 10 1 0 3 32 33", "prop 1 25 1 0 Volumen", "prop 2 17 1 1 Blech", "prop 3 1 1 0 Stab", "prop 11 17 1 1 Blech 11", "matl 1 Stahl", "view 1 0 0 0 0"})
        Return z
    End Function

    ''' <summary>Haut der Solids (ohne den inneren Knoten 14) und Knoten der Platten und Stäbe; die
    ''' Hilfseigenschaft 9999 und ihre Platten sind danach fort, Eigenschaft 11 (wie die erste Hilfsplatte) bleibt.</summary>
    Public Sub Oberflaechengruppe()
        Modell.Neu(Modell001(True))
        Dim p As Programm = Programm.Starte("winLIFE/oberflgruppe.exe", Sub(b)
                                                                            Dim f As Form = b.Formular("Form1")
                                                                            b.Setze(f, "E_ID", "7")
                                                                            b.Setze(f, "E_TITLE", "25 Rz")
                                                                            b.Klicke(f, "B_start")
                                                                        End Sub)
        Dim erwartet As New List(Of Integer)
        ' Expected nodes are 1 to 33 without 14: the cube's 26 skin nodes plus the plate and rod
        ' nodes 28 to 33, in ascending order.
        For n As Integer = 1 To 33
            If n <> 14 Then erwartet.Add(n)
        Next
        Gleich("7 25 Rz", Modell.Satz("group", 7), "Gruppe")
        Gleich("7 " & String.Join(" ", erwartet), Modell.Satz("groupnodes", 7), "Knoten der Gruppe")
        ' After the run, property 9999 must be gone.
        Gleich(Nothing, Modell.Satz("prop", 9999), "Hilfseigenschaft")
        ' 8 bricks plus plate 9 plus rod 10 make 10 elements, so no helper plate may remain.
        Gleich(10, Modell.Saetze("elem").Count, "Elemente")
        ' Property 11 must survive unchanged, so the cleanup removes only property 9999 and its
        ' plates.
        Gleich("11 17 1 1 Blech 11", Modell.Satz("prop", 11), "Eigenschaft 11")
        Pruefe(p.Ausgabe.ToString().Contains("[0] Group 7 >25 Rz< has been created."), p.Ausgabe.ToString())
    End Sub

    ''' <summary>Ohne Solids: Meldung txtaktiv, das Modell bleibt, Button1 schließt.</summary>
    Public Sub OhneSolids()
        Modell.Neu(Modell001(False))
        ' Snapshot of the whole file, so that any rewrite of the model shows up in the final
        ' comparison.
        Dim vorher As String = File.ReadAllText(Modell.Datei)
        Programm.Starte("winLIFE/oberflgruppe.exe", Sub(b)
                                                        Dim f As Form = b.Formular("Form1")
                                                        b.Setze(f, "E_ID", "7")
                                                        b.Klicke(f, "B_start")
                                                        ' The message is read inside the handler, because
                                                        ' Button1 can be clicked only after it has been
                                                        ' closed.
                                                        Gleich("The active model holds no solid elements or no nodes.", b.Meldung(), "Meldung")
                                                        b.Klicke(f, "Button1")
                                                    End Sub)
        Gleich(vorher, File.ReadAllText(Modell.Datei), "Modell")
    End Sub

    ''' <summary>Eine Gruppen-ID über Integer: der Fehler entsperrt FEMAP (es schreibt das Modell zurück).</summary>
    Public Sub ZuGrosseID()
        Modell.Neu(Modell001(True))
        ' The write time is backdated to the year 2000, so any later rewrite of the model shows as
        ' a year after 2000.
        File.SetLastWriteTime(Modell.Datei, New Date(2000, 1, 1))
        Programm.Starte("winLIFE/oberflgruppe.exe", Sub(b)
                                                        Dim f As Form = b.Formular("Form1")
                                                        ' 99999999999 is larger than Integer.MaxValue
                                                        ' (2147483647), so parsing the ID fails.
                                                        b.Setze(f, "E_ID", "99999999999")
                                                        b.Klicke(f, "B_start")
                                                        ' Waits until the error path has written the model
                                                        ' back, which is how the unlock becomes visible.
                                                        b.WarteBis(Function() File.GetLastWriteTime(Modell.Datei).Year > 2000, "FEMAP entsperrt")
                                                        ' Closed through Invoke, because the form belongs to
                                                        ' the program's UI thread and not to this handler
                                                        ' thread.
                                                        f.Invoke(New Action(AddressOf f.Close))
                                                    End Sub)
        Pruefe(File.GetLastWriteTime(Modell.Datei).Year > 2000, "FEMAP entsperrt")
    End Sub
End Module
