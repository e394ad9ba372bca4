''' <summary>006 elementgruppe.exe und 007 knotengruppe.exe: Listen der ausgewählten IDs.</summary>
Module ListenTests
    ''' <summary>
    ''' Five nodes, the plate element 1 (property 1) and the rod elements 3 and 5 (property 2), so
    ''' the element IDs are 1, 3 and 5 and the node IDs are 1 to 5.
    ''' </summary>
    Private Sub Modell67()
        Modell.Neu({"version 1141", "node 1 0 0 0", "node 2 1 0 0", "node 3 1 1 0", "node 4 0 1 0", "node 5 2 0 0",
                    "elem 1 17 4 1 1 2 3 4", "elem 3 1 0 2 2 5", "elem 5 1 0 2 3 5", "prop 1 17 1 1 Blech", "prop 2 1 1 0 Stab", "matl 1 Stahl"})
    End Sub

    ''' <summary>
    ''' Deletes any file left by an earlier run, so the check reads only what this run wrote; the
    ''' handler answers the save dialog with that path, and auswahl is fed to the selection through
    ''' standard input.
    ''' </summary>
    Private Function Liste(ByVal exe As String, ByVal auswahl As String, ByVal datei As String) As String
        If File.Exists(datei) Then File.Delete(datei)
        Return Programm.Starte(exe, Sub(b) b.Speichere(datei), auswahl).Ausgabe.ToString()
    End Function

    ''' <summary>Die ausgewählten Elemente (7 gibt es nicht) aufsteigend, eines je Zeile.</summary>
    Public Sub Elementliste()
        Modell67()
        Dim datei As String = Path.Combine(Path.GetTempPath(), "winlife-test.ele")
        ' Selection "5 1 7 3": there is no element 7, so the file must hold 1, 3 and 5 in
        ' ascending order.
        Dim ausgabe As String = Liste("winLIFE/elementgruppe.exe", "5 1 7 3", datei)
        ' Line endings are normalised to CRLF, so the comparison holds whichever ending the
        ' program wrote.
        Gleich("1" & vbCrLf & "3" & vbCrLf & "5" & vbCrLf, File.ReadAllText(datei).Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf), "Elementliste")
        Pruefe(ausgabe.Contains("[0] Element list " & datei & " with 3 elements written."), ausgabe)
    End Sub

    Public Sub Knotenliste()
        Modell67()
        Dim datei As String = Path.Combine(Path.GetTempPath(), "winlife-test.kno")
        Dim ausgabe As String = Liste("winLIFE/knotengruppe.exe", "4 2", datei)
        Gleich("2" & vbCrLf & "4" & vbCrLf, File.ReadAllText(datei).Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf), "Knotenliste")
        Pruefe(ausgabe.Contains("[0] Node list " & datei & " with 2 nodes written."), ausgabe)
    End Sub

    ''' <summary>Leere Auswahl: kein Dialog, keine Datei, das Programm endet.</summary>
    Public Sub LeereAuswahl()
        Modell67()
        For Each exe As String In {"winLIFE/elementgruppe.exe", "winLIFE/knotengruppe.exe"}
            ' ID 99 matches no element and no node; the empty handler answers no dialog.
            Dim ausgabe As String = Programm.Starte(exe, Sub(b)
                                                         End Sub, "99").Ausgabe.ToString()
            Pruefe(Not ausgabe.Contains("written"), ausgabe)
        Next
    End Sub
End Module
