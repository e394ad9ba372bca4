''' <summary>002 winLIFEexport.exe: der Weg durch das Formular und der Export hinter tb_selection. Die
''' erwarteten Werte sind von Hand aus den kleinen Modellen gerechnet.</summary>
Module WinLIFEexportTests
    ''' <summary>
    ''' Console output of the last Starte run, stored here so a test can check it after Exportiere
    ''' returns; each Exportiere call overwrites it, so read it before the next call.
    ''' </summary>
    Private Ausgabe As String
    ''' <summary>
    ''' Entries of LB_OUTPUTSET joined with "|", captured after B_Start has filled the list; like
    ''' Ausgabe, only the most recent Exportiere call sets it.
    ''' </summary>
    Private Ergebnissaetze As String

    ''' <summary>Lastfall wählen, einstellen, Weiter, Start, Datei, Ergebnissätze wählen (ohne Angabe den
    ''' ersten), exportieren, danach bedienen; gibt die Zeilen der Datei zurück (Nothing: keine Datei).</summary>
    Private Function Exportiere(ByVal z As IEnumerable(Of String), ByVal lastfall As String, ByVal einstellen As Action(Of Programm, Form),
                                Optional ByVal saetze As Integer() = Nothing, Optional ByVal danach As Action(Of Programm, Form) = Nothing) As String()
        ' Loads the given records as the active model before the program starts, so every export
        ' reads exactly this model.
        Modell.Neu(z)
        ' The file name includes the process id, so parallel test processes never write to the
        ' same temporary file.
        Dim datei As String = Path.Combine(Path.GetTempPath(), "winlife-test-" & Process.GetCurrentProcess().Id & ".LST")
        ' Deletes any earlier file first, so the check at the end can treat "file exists" as "this
        ' run wrote it"; otherwise a stale file would hide a run that wrote nothing.
        If File.Exists(datei) Then File.Delete(datei)
        ' The lambda drives the form step by step; Starte returns once the program has ended, and
        ' its collected output becomes Ausgabe.
        Ausgabe = Programm.Starte("winLIFE/winLIFEexport.exe", Sub(b)
                                                                   Dim f As Form = b.Formular("Form1")
                                                                   ' The load-case radio button must be chosen before
                                                                   ' einstellen, because the options it sets (such as
                                                                   ' CB_TRANSFORM or RB_MAX) belong to the chosen
                                                                   ' method.
                                                                   b.Haken(f, lastfall)
                                                                   If einstellen IsNot Nothing Then einstellen(b, f)
                                                                   b.Klicke(f, "Button1")
                                                                   b.Klicke(f, "B_Start")
                                                                   ' Supplies the target path to the save dialog that
                                                                   ' B_Start opens; the export later writes to this
                                                                   ' path.
                                                                   b.Speichere(datei)
                                                                   ' The result-set list only appears after the save
                                                                   ' step, so the test waits for it before reading or
                                                                   ' selecting entries.
                                                                   b.WarteBis(Function() b.Feld(f, "LB_OUTPUTSET").Visible, "Ergebnissätze")
                                                                   Ergebnissaetze = String.Join("|", CType(b.Feld(f, "LB_OUTPUTSET"), ListBox).Items.Cast(Of String)())
                                                                   ' Without saetze, only index 0 (the first result
                                                                   ' set) is selected; Einachsig passes {0, 1} to
                                                                   ' export both sets.
                                                                   For Each i As Integer In If(saetze, {0})
                                                                       b.Waehle(f, "LB_OUTPUTSET", i)
                                                                   Next
                                                                   ' tb_selection triggers the actual export; danach
                                                                   ' then handles anything shown afterwards, such as
                                                                   ' the empty-group message.
                                                                   b.Klicke(f, "tb_selection")
                                                                   If danach IsNot Nothing Then danach(b, f)
                                                               End Sub).Ausgabe.ToString()
        ' Nothing means no file was written, as in the quick check or an aborted empty group.
        Return If(File.Exists(datei), File.ReadAllLines(datei), Nothing)
    End Function

    ''' <summary>Würfel aus 8 Solids (Knoten 14 innen) und eine Platte 9, deren x-Achse (Knoten 28 -> 29)
    ''' global in y liegt; Satz 1: Solids 100/20/xy 30, Platte oben 50/10/xy 5, unten umgekehrt; Satz 2: Solids -100.</summary>
    Private Function SolidUndPlatte() As List(Of String)
        Dim z As List(Of String) = Modell.Wuerfel()
        ' Nodes 28–31 are placed at x 4..5, y 0..2, z 0; element 9 runs 28 -> 29 along global y,
        ' so the plate's local x-axis is global y.
        z.InsertRange(0, {"version 1141", "node 28 5 0 0", "node 29 5 2 0", "node 30 4 2 0", "node 31 4 0 0"})
        z.AddRange({"elem 9 17 4 2 28 29 30 31", "prop 1 25 1 0 Volumen", "prop 2 17 1 1 Blech", "outset 1 LF1"})
        ' Each pair holds a vector id and one value for all eight solids; for set 1 this gives Sxx
        ' 100, Syy 20 and Sxy 30.
        For Each v As Double() In {New Double() {60011, 100}, New Double() {60012, 20}, New Double() {60014, 30}}
            z.AddRange(Modell.Vektor(1, CInt(v(0)), 1, v(1), 2, v(1), 3, v(1), 4, v(1), 5, v(1), 6, v(1), 7, v(1), 8, v(1)))
        Next
        ' The first three vectors are the plate's top values and the last three its bottom values,
        ' with opposite signs.
        For Each v As Double() In {New Double() {7020, 50}, New Double() {7021, 10}, New Double() {7023, 5}, New Double() {7420, -50}, New Double() {7421, -10}, New Double() {7423, -5}}
            z.AddRange(Modell.Vektor(1, CInt(v(0)), 9, v(1)))
        Next
        z.Add("outset 2 LF2")
        z.AddRange(Modell.Vektor(2, 60011, 1, -100, 2, -100, 3, -100, 4, -100, 5, -100, 6, -100, 7, -100, 8, -100))
        Return z
    End Function

    ''' <summary>Einachsig: Hauptspannungen der Oberflächenknoten der Solids und der Plattenknoten, je Satz.</summary>
    Public Sub Einachsig()
        ' Result sets 0 and 1 are both selected, so the file holds set 1 followed by set 2.
        Dim zeilen As String() = Exportiere(SolidUndPlatte(), "RB_UNI", Nothing, {0, 1})
        Gleich("1     LF1|2     LF2", Ergebnissaetze, "Liste der Ergebnissätze")
        Gleich("winLIFE UNI NODE S1 S2 S3", zeilen(0), "Kopf")
        ' 61 = one header line + 2 sets × (26 surface nodes + 4 plate nodes); the output message
        ' counts only the 60 data lines.
        Gleich(61, zeilen.Length, "Zeilen: je Satz 26 Oberflächen- und 4 Plattenknoten")
        ' Principal stresses of Sxx 100, Syy 20, Sxy 30: centre 60, radius sqrt(40² + 30²) = 50,
        ' so S1 = 110 and S2 = 10.
        Gleich("1 1 110 10 0", zeilen(1), "Solidknoten")
        ' Plate top 50/10/5: centre 30, radius sqrt(20² + 5²) = 20.615528, which gives 50.615528
        ' and 9.384472.
        Pruefe(Array.IndexOf(zeilen, "1 28 50.615528 9.384472 0") > 0, "Plattenknoten")
        ' Node 14 lies inside the cube, so the uniaxial export must not write it.
        Pruefe(Not Array.Exists(zeilen, Function(s) s.StartsWith("1 14 ")), "innerer Knoten 14")
        ' Index 31 is the first line of set 2, after the header and set 1's 30 lines; pure Sxx
        ' -100 sorts to S1 0, S2 0, S3 -100.
        Gleich("2 1 0 0 -100", zeilen(31), "Satz 2")
        Pruefe(Ausgabe.Contains("[0] winLIFE-Export ") And Ausgabe.Contains(" mit 60 Zeilen geschrieben."), Ausgabe)
    End Sub

    ''' <summary>Mehrachsig mit Bezugspunkt unter der Platte: oben und unten getauscht, in globale Achsen gedreht.</summary>
    Public Sub MehrachsigTransformiert()
        Dim zeilen As String() = Exportiere(SolidUndPlatte(), "RB_multi", Sub(b, f)
                                                                             b.Haken(f, "CB_TRANSFORM")
                                                                             ' Reference point (4.5, 1, -10) lies below the plate
                                                                             ' at z 0, so the bottom side (-50/-10/-5) is used.
                                                                             b.Setze(f, "E_X", "4.5")
                                                                             b.Setze(f, "E_Y", "1")
                                                                             b.Setze(f, "E_Z", "-10")
                                                                         End Sub)
        Gleich("winLIFE MULTI NODE SXX SYY SZZ SXY SYZ SZX", zeilen(0), "Kopf")
        Gleich("1 1 100 20 0 30 0 0", zeilen(1), "Solidknoten")
        ' Rotating local x onto global y swaps the normal stresses: local Sxx -50 becomes SYY and
        ' local Syy -10 becomes SXX. Index 27 follows the 26 solid surface nodes.
        Gleich("1 28 -10 -50 0 -5 0 0", zeilen(27), "Plattenknoten")
    End Sub

    ''' <summary>Methode Maximum: je Komponente der betragsgrößte Wert der Elemente am Knoten.</summary>
    Public Sub Maximum()
        Dim zeilen As String() = Exportiere(Streifen(-120), "RB_multi", Sub(b, f) b.Haken(f, "RB_MAX"))
        ' Node 5 (x 1, y 0) touches elements with 100 (column 0) and -120 (column 1); -120 has the
        ' larger magnitude and is kept with its sign.
        Gleich("1 5 -120 0 0 0 0 0", zeilen(5), "Knoten 5 zwischen 100 und -120")
    End Sub

    ''' <summary>Plattenstreifen 4 x 2 (Dicke 2,4) in x, Knoten 1 + 3x + (y + 1); Spalte 1 hat Sxx = spalte1, sonst 100, 60, 40.</summary>
    Private Function Streifen(ByVal spalte1 As Double) As List(Of String)
        ' Nodes in each of the five columns x 0..4 are numbered 1 + 3x + (y + 1), e.g. x 1, y 0
        ' gives node 5, so node ids run 1..15 in file order.
        Dim z As New List(Of String) From {"version 1141"}
        For x As Integer = 0 To 4
            For y As Integer = -1 To 1
                z.Add("node " & (1 + 3 * x + y + 1) & " " & x & " " & y & " 0")
            Next
        Next
        Dim werte As New List(Of Double)
        For x As Integer = 0 To 3
            For r As Integer = 0 To 1
                Dim a As Integer = 1 + 3 * x + r
                ' Each quad is a (a, a+3, a+4, a+1) cell with id 1 + 2x + r; for x 0, r 0 it uses
                ' nodes 1, 4, 5, 2.
                z.Add("elem " & (1 + 2 * x + r) & " 17 4 1 " & a & " " & (a + 3) & " " & (a + 4) & " " & (a + 1))
                ' Pairs of element id and value: column 0 gets 100, column 1 gets spalte1, column
                ' 2 gets 60, column 3 gets 40.
                werte.AddRange({1 + 2 * x + r, If(x = 1, spalte1, 100 - 20 * x)})
            Next
        Next
        z.AddRange({"prop 1 17 1 2.4 Blech", "outset 1 LF1"})
        z.AddRange(Modell.Vektor(1, 7020, werte.ToArray()))
        Return z
    End Function

    ''' <summary>Schweißnaht, linear: Knoten 2 (Naht) wird 1,67 * 90 (Knoten 5 bei 0,4t) - 0,67 * 70 (Knoten 8 bei 1,0t) = 103,4.</summary>
    Public Sub Schweissnaht()
        ' With spalte1 80, node 5 averages 100 and 80 to 90, and node 8 averages 80 and 60 to 70;
        ' these feed the weld extrapolation 1.67 × 90 − 0.67 × 70 = 103.4.
        Dim zeilen As String() = Exportiere(Streifen(80), "RB_WELDET", Nothing)
        Gleich("winLIFE WELDET NODE SXX SYY SZZ SXY SYZ SZX NX NY NZ", zeilen(0), "Kopf")
        Gleich("1 2 103.4 0 0 0 0 0 0 0 1", zeilen(2), "Nahtknoten")
        Gleich("1 5 90 0 0 0 0 0 0 0 1", zeilen(5), "Knoten in der Mitte bleibt")
    End Sub

    ''' <summary>Platten 2 x 2 (Dicke 2): Knoten 5 innen 1/80 * (80 + 40) / 1 = 1,5; Randknoten 2 zum Nachbarn 5
    ''' (oder 6) im Abstand 1: 1/100 * |80 - 100| = 0,2.</summary>
    Public Sub GradientPlatten()
        Dim z As New List(Of String) From {"version 1141"}
        For j As Integer = 0 To 2
            For i As Integer = 0 To 2
                z.Add("node " & (1 + i + 3 * j) & " " & i & " " & j & " 0")
            Next
        Next
        z.AddRange({"elem 1 17 4 1 1 2 5 4", "elem 2 17 4 1 2 3 6 5", "elem 3 17 4 1 4 5 8 7", "elem 4 17 4 1 5 6 9 8", "prop 1 17 1 2 Blech", "prop 5 17 1 1 Blech 5", "outset 1 LF1"})
        ' Top values are 100 for elements 1 and 2 and 60 for elements 3 and 4, so interior node 5
        ' averages to 80.
        z.AddRange(Modell.Vektor(1, 7020, 1, 100, 2, 100, 3, 60, 4, 60))
        z.AddRange(Modell.Vektor(1, 7420, 1, -50, 2, -50, 3, -30, 4, -30))
        Dim zeilen As String() = Exportiere(z, "RB_UNI", Sub(b, f) b.Haken(f, "CB_SPGR"))
        Gleich("winLIFE UNI NODE S1 S2 S3 SPGR", zeilen(0), "Kopf")
        Gleich("1 2 100 0 0 0.2", zeilen(2), "Randknoten")
        Gleich("1 5 80 0 0 1.5", zeilen(5), "innerer Knoten")
        ' The helper property and helper elements the export creates for the gradient must be gone
        ' afterwards, while the user's property 5 stays unchanged.
        Gleich(Nothing, Modell.Satz("prop", 9997), "Hilfseigenschaft")
        Gleich(4, Modell.Saetze("elem").Count, "Hilfselemente gelöscht")
        Gleich("5 17 1 1 Blech 5", Modell.Satz("prop", 5), "Eigenschaft 5 wie das erste Hilfselement")
    End Sub

    ''' <summary>Würfel, unten Sxx 100, oben 40: Knoten 5 (Mitte unten) zum inneren Knoten 14 (70) im Abstand 1:
    ''' 30/100 = 0,3; Ecke 1 ebenso zu 14, im Abstand Wurzel 3.</summary>
    Public Sub GradientSolids()
        Dim z As List(Of String) = Modell.Wuerfel()
        z.InsertRange(0, {"version 1141"})
        z.AddRange({"prop 1 25 1 0 Volumen", "prop 9 17 1 1 Blech 9", "outset 1 LF1"})
        ' Bottom corners 1–4 get 100 and top corners 5–8 get 40, so interior node 14 averages to
        ' 70.
        z.AddRange(Modell.Vektor(1, 60011, 1, 100, 2, 100, 3, 100, 4, 100, 5, 40, 6, 40, 7, 40, 8, 40))
        Dim zeilen As String() = Exportiere(z, "RB_SPGR_MULTI", Nothing)
        Gleich("winLIFE SPGR_MULTI NODE SXX SYY SZZ SXY SYZ SZX SPGR", zeilen(0), "Kopf")
        ' Corner 1 has the same difference of 30 to node 14 but at distance sqrt(3): 0.3 /
        ' 1.732051 = 0.173205.
        Gleich("1 1 100 0 0 0 0 0 0.173205", zeilen(1), "Ecke")
        Gleich("1 5 100 0 0 0 0 0 0.3", zeilen(5), "Mitte unten")
        Gleich(27, zeilen.Length, "26 Oberflächenknoten")
        Gleich("9 17 1 1 Blech 9", Modell.Satz("prop", 9), "Eigenschaft 9 wie die erste Hilfsplatte")
    End Sub

    ''' <summary>SPGR_RA: alle Knoten der Solids mit Koordinaten und Oberflächenindex (niedrigste Gruppe).</summary>
    Public Sub OberflaechenindexAlleKnoten()
        Dim z As List(Of String) = Modell.Wuerfel()
        z.InsertRange(0, {"version 1141"})
        ' Node 1 is in groups 2 and 4, and node 27 only in group 4; with no stress vectors, all
        ' stress columns come out as 0.
        z.AddRange({"prop 1 25 1 0 Volumen", "group 2 25 Rz", "groupnodes 2 1 2 3", "group 4 Rand", "groupnodes 4 1 27", "outset 1 LF1"})
        Dim zeilen As String() = Exportiere(z, "RB_SPGR_RA", Nothing)
        Gleich("winLIFE SPGR_RA NODE X Y Z SXX SYY SZZ SXY SYZ SZX OFI", zeilen(0), "Kopf")
        ' Row index equals node id because all 27 cube nodes are written in order, including
        ' interior ones; node 1 takes the lower group, 2.
        Gleich("1 1 0 0 0 0 0 0 0 0 0 2", zeilen(1), "Knoten 1 in den Gruppen 2 und 4")
        Gleich("1 14 1 1 1 0 0 0 0 0 0 0", zeilen(14), "innerer Knoten")
        Gleich("1 27 2 2 2 0 0 0 0 0 0 4", zeilen(27), "Knoten 27")
    End Sub

    ''' <summary>Benutzerdefiniert: Temperatur (Knotenvektor 61) und Rauheit aus dem Titel der Gruppe.</summary>
    Public Sub TemperaturUndRauheit()
        Dim z As List(Of String) = Streifen(80)
        ' Group records are inserted before the first outset line so they stay ahead of the result
        ' data; group 3 covers nodes 2 and 5, and its title supplies the roughness 12.5.
        z.InsertRange(z.IndexOf("outset 1 LF1"), {"group 3 12.5 Rz", "groupnodes 3 2 5"})
        z.AddRange(Modell.Vektor(1, 61, 2, 20, 5, 35.5))
        Dim zeilen As String() = Exportiere(z, "RB_UserDefinition", Sub(b, f)
                                                                       b.Haken(f, "CB_TEMPERATUR")
                                                                       b.Haken(f, "CB_OBERFLRAU")
                                                                   End Sub)
        Gleich("winLIFE USER NODE S1 S2 S3 TEMP RAU", zeilen(0), "Kopf")
        Gleich("1 2 100 0 0 20 12.5", zeilen(2), "Knoten 2")
        ' Node 4 (x 1, y -1) averages 100 and 80; it has neither a temperature entry nor a group,
        ' so both extra columns are 0.
        Gleich("1 4 90 0 0 0 0", zeilen(4), "Knoten 4 ohne Gruppe")
    End Sub

    ''' <summary>Hot Spot: Elementergebnisse der Platte, in globale Achsen gedreht, mit ihrer Normalen.</summary>
    Public Sub HotSpot()
        Dim zeilen As String() = Exportiere(SolidUndPlatte(), "RB_HOTSPOT", Nothing)
        Gleich("winLIFE HOTSPOT ELEMENT SXX SYY SZZ SXY SYZ SZX NX NY NZ", zeilen(0), "Kopf")
        ' Plate top 50/10/5 after the same y-rotation as in the multiaxial test: SXX 10, SYY 50,
        ' SXY -5, normal (0, 0, 1); the solids give no element lines.
        Gleich("1 9 10 50 0 -5 0 0 0 0 1", zeilen(1), "Platte")
        Gleich(2, zeilen.Length, "nur die Platte")
    End Sub

    ''' <summary>Von Hot Spot (Elementergebnisse) zu einer SPGR-Methode (nur Solids): Platten und
    ''' Punktschweißungen bleiben gesperrt.</summary>
    Public Sub MethodeNachHotSpot()
        Modell.Neu({"version 1141"})
        For Each methode As String In {"RB_SPGR_RA", "RB_SPGR_MULTI"}
            Programm.Starte("winLIFE/winLIFEexport.exe", Sub(b)
                                                             Dim f As Form = b.Formular("Form1")
                                                             b.Haken(f, "RB_HOTSPOT")
                                                             b.Haken(f, methode)
                                                             Gleich(False, b.Feld(f, "CB_PLATE").Enabled, methode & ": Platten")
                                                             Gleich(False, b.Feld(f, "CB_CWELD").Enabled, methode & ": Punktschweißungen")
                                                             ' Close is called through Invoke so it runs on the
                                                             ' form's own thread and lets Starte finish without
                                                             ' an export.
                                                             f.Invoke(New Action(AddressOf f.Close))
                                                         End Sub)
        Next
    End Sub

    ''' <summary>Schnellprüfung: keine Datei, die Meldung nennt Elemente und größte Hauptspannung.</summary>
    Public Sub Schnellpruefung()
        Dim zeilen As String() = Exportiere(SolidUndPlatte(), "RB_HOTSPOT", Sub(b, f) b.Haken(f, "CB_QUICKCHECK"))
        Gleich(Nothing, zeilen, "Datei")
        ' The largest principal stress equals the plate's top S1 computed in Einachsig.
        Pruefe(Ausgabe.Contains("[0] Schnellprüfung: 1 Elemente, größte Hauptspannung 50.615528"), Ausgabe)
    End Sub

    ''' <summary>Nur die Elemente der Gruppe 6 (Element 1): seine vier Knoten.</summary>
    Public Sub Gruppe()
        Dim z As List(Of String) = Streifen(80)
        z.InsertRange(z.IndexOf("outset 1 LF1"), {"group 6 Naht", "groupelems 6 1"})
        Dim zeilen As String() = Exportiere(z, "RB_UNI", Sub(b, f)
                                                            b.Haken(f, "CB_Export")
                                                            b.Setze(f, "E_GRUPPE", "6")
                                                        End Sub)
        ' Nodes 4 and 5 also touch element 3 (value 80) but still show 100, so only group elements
        ' contribute; nodes are written in ascending order.
        Gleich(String.Join("|", {"winLIFE UNI NODE S1 S2 S3", "1 1 100 0 0", "1 2 100 0 0", "1 4 100 0 0", "1 5 100 0 0"}), String.Join("|", zeilen), "Datei")
    End Sub

    ''' <summary>Eine Gruppe ohne exportierte Elemente: Meldung, keine Datei.</summary>
    Public Sub LeereGruppe()
        Dim zeilen As String() = Exportiere(Streifen(80), "RB_UNI", Sub(b, f)
                                                                      b.Haken(f, "CB_Export")
                                                                      ' Streifen defines no group 6, so the selection is
                                                                      ' empty.
                                                                      b.Setze(f, "E_GRUPPE", "6")
                                                                  End Sub, danach:=Sub(b, f)
                                                                                      Gleich("Die Gruppe enthält keines der exportierten Elemente.", b.Meldung(), "Meldung")
                                                                                      ' Cancelling the message ends the run without a
                                                                                      ' file.
                                                                                      b.Klicke(f, "B_ABBRECHEN")
                                                                                  End Sub)
        Gleich(Nothing, zeilen, "Datei")
    End Sub

    ''' <summary>B_Start ohne Ergebnissätze, und mehrachsig mit Transformation ohne Bezugspunkt: Meldung.</summary>
    Public Sub StartPruefungen()
        ' The first case has no outset record; the second has one but leaves E_X/E_Y/E_Z at their
        ' defaults.
        For Each fall As String() In {New String() {"", "Das aktive Modell enthält keine Ergebnissätze."},
                                      New String() {"outset 1 LF1", "Der Bezugspunkt darf nicht 0, 0, 0 sein."}}
            Modell.Neu({"version 1141", fall(0)})
            Programm.Starte("winLIFE/winLIFEexport.exe", Sub(b)
                                                             Dim f As Form = b.Formular("Form1")
                                                             b.Haken(f, "RB_multi")
                                                             b.Haken(f, "CB_TRANSFORM")
                                                             b.Klicke(f, "Button1")
                                                             b.Klicke(f, "B_Start")
                                                             Gleich(fall(1), b.Meldung(), "Meldung")
                                                             b.Klicke(f, "B_ABBRECHEN")
                                                         End Sub)
        Next
    End Sub

    Public Sub AlteVersion()
        Modell.Neu({"version 900"})
        Dim text As String = Nothing
        ' Only the start-up message is read; the form is not touched, because the export refuses
        ' version 900.
        Programm.Starte("winLIFE/winLIFEexport.exe", Sub(b) text = b.Meldung())
        Gleich("Dieser Export braucht FEMAP ab Version 9.3.", text, "Meldung")
    End Sub
End Module
