Option Strict Off
Option Explicit On

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Ergebnisvektoren"
    ' Spannungen der Solids (Elementmittelwerte)
    Private Const V_SOLID_SXX As Integer = 60011
    Private Const V_SOLID_SYY As Integer = 60012
    Private Const V_SOLID_SZZ As Integer = 60013
    Private Const V_SOLID_SXY As Integer = 60014
    Private Const V_SOLID_SYZ As Integer = 60015
    Private Const V_SOLID_SZX As Integer = 60016
    ' Platten oben und unten
    Private Const V_PLATE_TOP_SXX As Integer = 7020
    Private Const V_PLATE_TOP_SYY As Integer = 7021
    Private Const V_PLATE_TOP_SXY As Integer = 7023
    Private Const V_PLATE_BOT_SXX As Integer = 7420
    Private Const V_PLATE_BOT_SYY As Integer = 7421
    Private Const V_PLATE_BOT_SXY As Integer = 7423
    ' Axialspannung der Stäbe, Balken und Schweißelemente; Knotentemperatur
    Private Const V_AXIAL As Integer = 3022
    Private Const V_TEMPERATUR As Integer = 61
#End Region

    ''' <summary>Was der Export von einem Element braucht.</summary>
    Private Class Exportelement
        ''' <summary>
        ''' Typ is tested with Solid and Platte; every other type is handled as a line element with
        ''' axial stress in the first tensor slot only.
        ''' </summary>
        Public ID, Typ As Integer
        Public Knoten() As Integer
        Public Mitte(2) As Double
        ''' <summary>
        ''' This is the unit normal from nodes 0, 1 and 2, set only for plates; it stays the zero
        ''' vector for other elements.
        ''' </summary>
        Public Normale(2) As Double
        ' Platten: Elementachsen (x Knoten 1 -> 2, z die Normale) und ob oben und unten getauscht sind
        Public Achsen()() As Double
        Public Getauscht As Boolean
        Public Dicke As Double
    End Class

    ''' <summary>
    ''' Node coordinates are cached by node ID for one export and cleared at the start of
    ''' Exportieren, so a later run reads current coordinates.
    ''' </summary>
    Private Koordinaten As New Dictionary(Of Integer, Double())

    ''' <summary>Der Export: schreibt die Auswahl der Ergebnissätze in die Datei aus B_Start.</summary>
    Private Sub tb_selection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_selection.Click
        Dim rm As New System.Resources.ResourceManager("winLIFEexport.strings", GetType(Form1).Assembly)
        ' FEMAP bleibt während des Exports gesperrt und wird auf jedem Weg hinaus wieder entsperrt
        femap.feAppLock()
        Try
            ' Exportieren returns False only when the group filter leaves no elements, and the
            ' form then stays open.
            If Not Exportieren(rm) Then Exit Sub
        Finally
            femap.feAppUnLock()
        End Try
        Me.Close()
    End Sub

    ''' <summary>
    ''' Solid and Platte each accept exactly two element-type constants. These two tests alone
    ''' decide how an element's tensor is read and whether it takes part in the surface, normal and
    ''' extrapolation steps.
    ''' </summary>
    Private Shared Function Solid(ByVal typ As Integer) As Boolean
        Return typ = C_SOLID_L Or typ = C_SOLID_P
    End Function

    Private Shared Function Platte(ByVal typ As Integer) As Boolean
        Return typ = C_Plate_L Or typ = C_Plate_P
    End Function

    ''' <summary>
    ''' Collects the ticked element types and reads each element's nodes, centre and plate axes,
    ''' then finds the solid surface nodes, group membership and header. Per selected output set it
    ''' forms element tensors, combines them at nodes, optionally extrapolates and adds gradients,
    ''' and collects the rows. The file is written only after all sets.
    ''' </summary>
    Private Function Exportieren(ByVal rm As System.Resources.ResourceManager) As Boolean
        pfad = SaveFileDialog1.FileName

        '*** Elemente der angehakten Typen, mit CB_Export nur die der Gruppe ***
        Dim typen As New List(Of Integer)
        If CB_Solids.Checked Then typen.AddRange({C_SOLID_L, C_SOLID_P})
        If CB_PLATE.Checked Then typen.AddRange({C_Plate_L, C_Plate_P})
        If CB_ROD.Checked Then typen.Add(C_Rod)
        If CB_BAR.Checked Then typen.Add(C_Bar)
        If CB_BEAM.Checked Then typen.Add(C_Beam)
        If CB_CWELD.Checked Then typen.Add(37) ' Schweißelemente
        Dim elemset As Object = femap.feSet
        For Each typ As Integer In typen
            elemset.AddRule(typ, FGD_ELEM_BYTYPE)
        Next
        If CB_Export.Checked Then
            Dim gruppe As Object = femap.feSet
            Dim gemeinsam As Object = femap.feSet
            gruppe.AddGroup(FT_ELEM, Val(E_GRUPPE.Text))
            ' elemset is replaced by the elements found in both the type set and the group; the
            ' emptiness check below applies only on this path.
            gemeinsam.AddCommon(elemset.ID, gruppe.ID)
            elemset = gemeinsam
            If elemset.Count < 1 Then
                MsgBox(rm.GetString("txtgruppe"), MsgBoxStyle.Exclamation, rm.GetString("txtfehler"))
                Return False
            End If
        End If

        Koordinaten.Clear()
        Dim elemente As New List(Of Exportelement)
        ' The dictionary is sorted by node ID, so knotenListe and the node rows come out in
        ' ascending ID order. Each list holds every exported element that uses the node.
        Dim knotenElemente As New SortedDictionary(Of Integer, List(Of Exportelement))
        Dim elem As Object = femap.feElem
        Dim prop As Object = femap.feProp
        Dim id As Integer = elemset.First
        Do While id <> 0
            elem.Get(id)
            Dim d As New Exportelement With {.ID = id, .Typ = elem.type}
            ' top_array starts as the identity 0 to 19. Node i of the element is read from
            ' elem.node(top_array(i)) for each i below the count anz returned with it.
            Dim top_array As Integer() = {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19}
            Dim anz As Integer
            bestimme_array_topology(elem.topology, anz, top_array)
            ReDim d.Knoten(anz - 1)
            For i As Integer = 0 To anz - 1
                d.Knoten(i) = elem.node(top_array(i))
                ' Each node adds 1/anz of its coordinates; for a plate on (0,0,0), (2,0,0),
                ' (2,2,0), (0,2,0) the centre becomes (1,1,0).
                d.Mitte = Summe(d.Mitte, Skaliert(Knoten(d.Knoten(i)), 1 / anz))
                If Not knotenElemente.ContainsKey(d.Knoten(i)) Then knotenElemente(d.Knoten(i)) = New List(Of Exportelement)
                knotenElemente(d.Knoten(i)).Add(d)
            Next
            If Platte(d.Typ) Then
                prop.Get(elem.propID)
                d.Dicke = prop.pval(0)
                ' The x axis runs from node 0 to node 1, and the normal is x crossed with the edge
                ' from node 0 to node 2. Nodes (0,0,0), (1,0,0), (0,1,0) give x = (1,0,0) and
                ' normal (0,0,1).
                Dim ex As Double() = Einheit(Differenz(Knoten(d.Knoten(1)), Knoten(d.Knoten(0))))
                d.Normale = Einheit(Kreuz(ex, Differenz(Knoten(d.Knoten(2)), Knoten(d.Knoten(0)))))
                ' Transformation mit Bezugspunkt: eine Normale, die vom Punkt weg zeigt, wird umgedreht
                If CB_TRANSFORM.Checked And E_X.Enabled Then
                    Dim p As Double() = {Val(E_X.Text), Val(E_Y.Text), Val(E_Z.Text)}
                    ' For centre (1,1,0), normal (0,0,1) and reference point (0,0,-5) the product
                    ' is -5, so the normal becomes (0,0,-1) and the element is marked as swapped.
                    If Skalar(d.Normale, Differenz(p, d.Mitte)) < 0 Then
                        d.Getauscht = True
                        d.Normale = Skaliert(d.Normale, -1)
                    End If
                End If
                ' The y axis is the normal crossed with x, so the rows form a right-handed
                ' orthonormal frame that turns with a flip. For example, normal (0,0,-1) and x
                ' (1,0,0) give y = (0,-1,0).
                d.Achsen = {ex, Kreuz(d.Normale, ex), d.Normale}
            End If
            elemente.Add(d)
            id = elemset.Next
        Loop

        '*** Oberfläche der Solids: Knoten und Summe der nach außen weisenden Flächennormalen ***
        Dim oberflaeche As New Dictionary(Of Integer, Double())
        If CB_Solids.Checked Then
            ' The faces are read as the elements with property 9997 between this create call and
            ' the delete call at the end of this block.
            Oberflaechen_plot_planar_erzeugen()
            Dim flaechen As Object = femap.feSet
            flaechen.AddRule(9997, FGD_ELEM_BYPROP)
            id = flaechen.First
            Do While id <> 0
                elem.Get(id)
                Dim n As Double() = Einheit(Kreuz(Differenz(Knoten(elem.node(1)), Knoten(elem.node(0))), Differenz(Knoten(elem.node(2)), Knoten(elem.node(0)))))
                For i As Integer = 0 To 3
                    Dim k As Integer = elem.node(i)
                    ' Normals are summed, not averaged. A node on the edge between faces with
                    ' normals (1,0,0) and (0,1,0) holds (1,1,0), which is made unit only where it
                    ' is used.
                    If k <> 0 Then oberflaeche(k) = Summe(If(oberflaeche.ContainsKey(k), oberflaeche(k), New Double(2) {}), n)
                Next
                id = flaechen.Next
            Loop
            Oberflaechen_plot_planar_loeschen()
        End If

        ' Knoten: die Oberflächenknoten der Solids (RB_SPGR_RA: alle), alle Knoten der übrigen Elemente
        Dim knotenListe As New List(Of Integer)
        For Each kv In knotenElemente
            ' A node is listed when RB_SPGR_RA is checked, when it lies on a solid surface, or
            ' when at least one non-solid element uses it; nodes inside solids drop out otherwise.
            ' The list decides the node rows and the extrapolation targets and sample points,
            ' while element rows ignore it.
            If RB_SPGR_RA.Checked OrElse oberflaeche.ContainsKey(kv.Key) OrElse kv.Value.Exists(Function(d) Not Solid(d.Typ)) Then knotenListe.Add(kv.Key)
        Next

        '*** Oberflächenindex und Rauheit: die niedrigste Gruppe, die den Knoten (das Element) hält ***
        Dim gruppeVon As New Dictionary(Of Integer, Integer)
        Dim rauheit As New Dictionary(Of Integer, Double)
        If CB_OBERFLINDEX.Checked Or CB_OBERFLRAU.Checked Then
            Dim gruppen As Object = femap.feSet
            Dim g As Object = femap.feGroup
            gruppen.AddAll(FT_GROUP)
            Dim gid As Integer = gruppen.First
            Do While gid <> 0
                g.Get(gid)
                ' Val takes the leading number of the group title as its roughness, so a title
                ' without a leading number gives 0.
                rauheit(gid) = Val(g.title)
                Dim inhalt As Object = femap.feSet
                ' Depending on RB_Element, group contents are read as element IDs or node IDs,
                ' matching the IDs that Zeile later looks up.
                inhalt.AddGroup(If(RB_Element.Checked, FT_ELEM, FT_NODE), gid)
                Dim n As Integer = inhalt.First
                Do While n <> 0
                    If Not gruppeVon.ContainsKey(n) Then gruppeVon(n) = gid
                    n = inhalt.Next
                Loop
                gid = gruppen.Next
            Loop
        End If

        Dim spgr As Boolean = CB_SPGR.Checked Or CB_SPGR_MULTI.Checked
        Dim lastfall As String = "USER"
        For Each rb As RadioButton In {RB_UNI, RB_multi, RB_NONLIN, RB_WELDET, RB_WELDPOINT, RB_ENDURANCE, RB_SPGR_RA, RB_SPGR_MULTI, RB_HOTSPOT}
            ' At most one of these buttons is checked, and its name without the first three
            ' characters becomes the load-case word. For example, RB_SPGR_MULTI gives SPGR_MULTI,
            ' RB_multi gives MULTI, and RB_UserDefinition, which is not in the list, leaves USER.
            If rb.Checked Then lastfall = rb.Name.Substring(3).ToUpper()
        Next
        Dim kopf As String = "winLIFE " & lastfall & If(RB_Node.Checked, " NODE", " ELEMENT")
        ' Column names are appended in the same order in which Zeile appends values, so both must
        ' change together.
        If CB_KNOTENKOORD.Checked Then kopf &= " X Y Z"
        If CB_HAUPTSPANNUNGEN.Checked Then kopf &= " S1 S2 S3"
        If CB_SPANNUNGSTENSOREN.Checked Then kopf &= " SXX SYY SZZ SXY SYZ SZX"
        If CB_NORMALENVEKTOR.Checked Then kopf &= " NX NY NZ"
        If CB_TEMPERATUR.Checked Then kopf &= " TEMP"
        If CB_OBERFLINDEX.Checked Then kopf &= " OFI"
        If CB_OBERFLRAU.Checked Then kopf &= " RAU"
        If spgr Then kopf &= " SPGR"

        '*** je ausgewähltem Ergebnissatz seine Zeilen ***
        Dim zeilen As New List(Of String)
        Dim groessteHauptspannung As Double = 0
        Dim ecken As Boolean = spgr And CB_PLATE.Checked
        If ecken Then Ecken_plot_only_erzeugen()
        PB_1.Minimum = 0
        ' Math.Max keeps the maximum at 1 or more. With nothing selected, the loop does not run
        ' and the file gets only the header.
        PB_1.Maximum = Math.Max(1, LB_OUTPUTSET.SelectedItems.Count)
        PB_1.Value = 0
        For Each eintrag As Object In LB_OUTPUTSET.SelectedItems
            ' Val reads the leading set ID of an entry built in B_Start_Click, so "12     Title"
            ' gives 12. Vektor reads setid, so setid is assigned before the vectors.
            setid = Val(eintrag.ToString())
            outdatav1 = Vektor(V_SOLID_SXX) : outdatav2 = Vektor(V_SOLID_SYY) : outdatav3 = Vektor(V_SOLID_SZZ)
            outdatav4 = Vektor(V_SOLID_SXY) : outdatav5 = Vektor(V_SOLID_SYZ) : outdatav6 = Vektor(V_SOLID_SZX)
            outdatav7 = Vektor(V_PLATE_TOP_SXX) : outdatav8 = Vektor(V_PLATE_TOP_SYY) : outdatav9 = Vektor(V_PLATE_TOP_SXY)
            outdatav10 = Vektor(V_PLATE_BOT_SXX) : outdatav11 = Vektor(V_PLATE_BOT_SYY) : outdatav12 = Vektor(V_PLATE_BOT_SXY)
            Dim axial As Object = Vektor(V_AXIAL)
            Dim temperatur As Object = Vektor(V_TEMPERATUR)

            ' Elementtensoren: die exportierte Seite und bei Platten die Gegenseite
            Dim tensor As New Dictionary(Of Exportelement, Double())
            Dim gegenseite As New Dictionary(Of Exportelement, Double())
            For Each d As Exportelement In elemente
                If Solid(d.Typ) Then
                    tensor(d) = {outdatav1.value(d.ID), outdatav2.value(d.ID), outdatav3.value(d.ID), outdatav4.value(d.ID), outdatav5.value(d.ID), outdatav6.value(d.ID)}
                ElseIf Platte(d.Typ) Then
                    ' Plate results fill slots 0, 1 and 3 of the xx yy zz xy yz zx order, and the
                    ' other three stay 0.
                    Dim oben As Double() = {outdatav7.value(d.ID), outdatav8.value(d.ID), 0, outdatav9.value(d.ID), 0, 0}
                    Dim unten As Double() = {outdatav10.value(d.ID), outdatav11.value(d.ID), 0, outdatav12.value(d.ID), 0, 0}
                    ' After a flipped normal the sides trade places, so tensor(d) holds the values
                    ' read as bottom and gegenseite(d) holds those read as top.
                    If d.Getauscht Then
                        Dim tausch As Double() = oben
                        oben = unten
                        unten = tausch
                    End If
                    If CB_TRANSFORM.Checked Then
                        oben = Gedreht(oben, d.Achsen)
                        unten = Gedreht(unten, d.Achsen)
                    End If
                    tensor(d) = oben
                    gegenseite(d) = unten
                Else
                    tensor(d) = {axial.value(d.ID), 0, 0, 0, 0, 0}
                End If
            Next

            ' Knotentensoren je Komponente: Mittelwert oder betragsgrößter Wert über die Elemente am Knoten
            Dim knotenTensor As New Dictionary(Of Integer, Double())
            Dim knotenGegen As New Dictionary(Of Integer, Double())
            For Each kv In knotenElemente
                knotenTensor(kv.Key) = Zusammengefasst(kv.Value.ConvertAll(Function(d) tensor(d)))
                Dim platten As List(Of Exportelement) = kv.Value.FindAll(Function(d) Platte(d.Typ))
                If platten.Count > 0 Then knotenGegen(kv.Key) = Zusammengefasst(platten.ConvertAll(Function(d) gegenseite(d)))
            Next

            ' Schweißnähte: Extrapolation aus den Knoten bei 0,4t, 1,0t (0,9t) und 1,4t zur Naht
            If GB_EXTRAPOLATION.Enabled Then
                ' Commas are turned into points because Val reads only the period, so "1,5"
                ' becomes 1.5 instead of 1.
                Dim f1 As Double = Val(E_inside.Text.Replace(",", "."))
                Dim f2 As Double = Val(E_midle.Text.Replace(",", "."))
                Dim f3 As Double = If(RB_extr.Checked, Val(E_Outside.Text.Replace(",", ".")), 0)
                Dim a2 As Double = If(RB_extr.Checked, 0.9, 1.0)
                ' The copy makes every sample read the combined tensors from before extrapolation,
                ' not values already rewritten earlier in this loop.
                Dim original As New Dictionary(Of Integer, Double())(knotenTensor)
                For Each k As Integer In knotenListe
                    Dim platten As List(Of Exportelement) = knotenElemente(k).FindAll(Function(d) Platte(d.Typ))
                    If platten.Count = 0 Then Continue For
                    Dim mitte(2) As Double
                    For Each d As Exportelement In platten
                        mitte = Summe(mitte, Skaliert(d.Mitte, 1 / platten.Count))
                    Next
                    ' The step points from the node toward the mean centre of its plates and is
                    ' scaled by the first plate's thickness. Node (0,0,0), centre (5,0,0) and
                    ' thickness 2 give samples at (0.8,0,0), (1.8,0,0) or (2,0,0), and (2.8,0,0),
                    ' each taken from the nearest listed node.
                    Dim r As Double() = Skaliert(Einheit(Differenz(mitte, Knoten(k))), platten(0).Dicke)
                    Dim t1 As Double() = original(Naechster(knotenListe, Summe(Knoten(k), Skaliert(r, 0.4))))
                    Dim t2 As Double() = original(Naechster(knotenListe, Summe(Knoten(k), Skaliert(r, a2))))
                    Dim t3 As Double() = original(Naechster(knotenListe, Summe(Knoten(k), Skaliert(r, 1.4))))
                    ' Each component becomes f1*t1 - f2*t2 + f3*t3. With f1 1.5, f2 0.5, linear
                    ' mode, and xx of 100 and 80 at the first two samples, xx becomes 150 - 40 =
                    ' 110.
                    knotenTensor(k) = Summe(Summe(Skaliert(t1, f1), Skaliert(t2, -f2)), Skaliert(t3, f3))
                Next
            End If

            ' Spannungsgradient an den Knoten
            Dim gradient As New Dictionary(Of Integer, Double)
            If spgr Then
                If ecken Then
                    Dim spOben As Object = femap.feOutput
                    Dim spUnten As Object = femap.feOutput
                    For Each k As Integer In knotenGegen.Keys
                        ' Each plate node gets the signed principal stress of largest magnitude
                        ' for the exported side and for the opposite side.
                        spOben.value(k) = Betragsgroesste(Hauptspannungen(knotenTensor(k)))
                        spUnten.value(k) = Betragsgroesste(Hauptspannungen(knotenGegen(k)))
                    Next
                    For Each k As Integer In knotenGegen.Keys
                        Dim maxspgrd As Double = 0
                        ' SPGR_plate_berechnen receives the node through nodeId, together with
                        ' both values and both outputs, and returns the gradient in maxspgrd.
                        nodeId = k
                        SPGR_plate_berechnen(spOben.value(k), spUnten.value(k), maxspgrd, spOben, spUnten)
                        gradient(k) = maxspgrd
                    Next
                End If
                For Each k As Integer In oberflaeche.Keys
                    If knotenElemente.ContainsKey(k) Then gradient(k) = SolidGradient(k, knotenElemente(k), knotenTensor, oberflaeche)
                Next
            End If

            If RB_Node.Checked Then
                For Each k As Integer In knotenListe
                    Dim normale(2) As Double
                    For Each d As Exportelement In knotenElemente(k).FindAll(Function(x) Platte(x.Typ))
                        normale = Summe(normale, d.Normale)
                    Next
                    ' The normal is the sum of adjacent plate normals and the surface sum, made
                    ' unit afterwards. A node used only by line elements prints the zero vector.
                    If oberflaeche.ContainsKey(k) Then normale = Summe(normale, oberflaeche(k))
                    zeilen.Add(Zeile(k, Knoten(k), knotenTensor(k), Einheit(normale), temperatur.value(k), gruppeVon, rauheit, If(gradient.ContainsKey(k), gradient(k), 0)))
                    groessteHauptspannung = Math.Max(groessteHauptspannung, Hauptspannungen(knotenTensor(k))(0))
                Next
            Else
                For Each d As Exportelement In elemente
                    Dim temp As Double = 0, grad As Double = 0
                    For Each k As Integer In d.Knoten
                        temp += temperatur.value(k) / d.Knoten.Length
                        ' Nodes without a gradient count as 0, so gradients of 0.2 on two of four
                        ' nodes average to 0.1.
                        If gradient.ContainsKey(k) Then grad += gradient(k) / d.Knoten.Length
                    Next
                    zeilen.Add(Zeile(d.ID, d.Mitte, tensor(d), d.Normale, temp, gruppeVon, rauheit, grad))
                    groessteHauptspannung = Math.Max(groessteHauptspannung, Hauptspannungen(tensor(d))(0))
                Next
            End If
            PB_1.Value = Math.Min(PB_1.Maximum, PB_1.Value + 1)
        Next
        If ecken Then Ecken_plot_only_loeschen()

        ' Hot Spot, Schnellprüfung: keine Datei, nur die Meldung
        If CB_QUICKCHECK.Checked Then
            ' With the quick check nothing is written. The message gives the element count and the
            ' largest principal stress over all sets, and True still closes the form.
            femap.feAppMessage(0, rm.GetString("txtquick1") & elemente.Count & rm.GetString("txtquick2") & Zahl(groessteHauptspannung))
            Return True
        End If

        ' File number 1 is opened in output mode, so an existing file at pfad is overwritten.
        FileOpen(1, pfad, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
        PrintLine(1, kopf)
        For Each z As String In zeilen
            PrintLine(1, z)
        Next
        FileClose(1)

        femap.feAppMessage(If(zeilen.Count < 1, 3, 0), rm.GetString("txtexport") & pfad & rm.GetString("txtwith") & zeilen.Count & rm.GetString("txtzeilen"))
        Return True
    End Function

    ''' <summary>Ein Ergebnisvektor des Satzes setid; fehlende Werte sind 0.</summary>
    Private Function Vektor(ByVal vectorID As Integer) As Object
        Dim v As Object = femap.feOutput
        v.setID = setid
        v.Get(vectorID)
        Return v
    End Function

    Private Function Knoten(ByVal id As Integer) As Double()
        ' Each node is read from FEMAP once per export. The cached array itself is returned, and
        ' the vector helpers below build new arrays rather than change their inputs.
        If Not Koordinaten.ContainsKey(id) Then
            Dim node As Object = femap.feNode
            node.Get(id)
            Koordinaten(id) = New Double() {node.x, node.y, node.z}
        End If
        Return Koordinaten(id)
    End Function

    ''' <summary>Eine Dateizeile: Satz, Knoten oder Element, dann die angehakten Spalten.</summary>
    Private Function Zeile(ByVal id As Integer, ByVal xyz As Double(), ByVal s As Double(), ByVal normale As Double(), ByVal temp As Double,
                           ByVal gruppeVon As Dictionary(Of Integer, Integer), ByVal rauheit As Dictionary(Of Integer, Double), ByVal grad As Double) As String
        Dim werte As New List(Of Double)
        Dim gruppe As Integer = If(gruppeVon.ContainsKey(id), gruppeVon(id), 0)
        If CB_KNOTENKOORD.Checked Then werte.AddRange(xyz)
        If CB_HAUPTSPANNUNGEN.Checked Then werte.AddRange(Hauptspannungen(s))
        If CB_SPANNUNGSTENSOREN.Checked Then werte.AddRange(s)
        If CB_NORMALENVEKTOR.Checked Then werte.AddRange(normale)
        If CB_TEMPERATUR.Checked Then werte.Add(temp)
        If CB_OBERFLINDEX.Checked Then werte.Add(gruppe)
        ' Index 0 gives roughness 0; any other index is a group ID stored in rauheit during the
        ' group scan.
        If CB_OBERFLRAU.Checked Then werte.Add(If(gruppe = 0, 0, rauheit(gruppe)))
        If CB_SPGR.Checked Or CB_SPGR_MULTI.Checked Then werte.Add(grad)
        Return setid & " " & id & " " & String.Join(" ", werte.ConvertAll(AddressOf Zahl))
    End Function

    ''' <summary>Zahl mit Dezimalpunkt, gleich welche Kultur.</summary>
    Private Shared Function Zahl(ByVal x As Double) As String
        ' Rounding to six decimals and adding 0.0 turn a negative zero into 0, so -0.0000001
        ' prints as 0 and 123.4567891 prints as 123.456789.
        Return (Math.Round(x, 6) + 0.0).ToString("G10", System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Each of the six components is taken either as the value with the largest magnitude, keeping
    ''' its sign, or as the mean. xx values 30 and -50 give -50 with RB_MAX and -10 otherwise.
    ''' </summary>
    Private Function Zusammengefasst(ByVal tensoren As List(Of Double())) As Double()
        Dim s(5) As Double
        For i As Integer = 0 To 5
            For Each t As Double() In tensoren
                If RB_MAX.Checked Then
                    If Math.Abs(t(i)) > Math.Abs(s(i)) Then s(i) = t(i)
                Else
                    s(i) += t(i) / tensoren.Count
                End If
            Next
        Next
        Return s
    End Function

    ''' <summary>Relativer Gradient am Oberflächenknoten eines Solids zum inneren Nachbarn, der am
    ''' genauesten in Richtung der nach innen weisenden Normalen liegt.</summary>
    Private Function SolidGradient(ByVal k As Integer, ByVal anKnoten As List(Of Exportelement), ByVal knotenTensor As Dictionary(Of Integer, Double()), ByVal oberflaeche As Dictionary(Of Integer, Double())) As Double
        Dim sk As Double = Betragsgroesste(Hauptspannungen(knotenTensor(k)))
        Dim innen As Double() = Skaliert(Einheit(oberflaeche(k)), -1)
        Dim bester As Integer = 0
        Dim besteRichtung As Double = -2
        For Each d As Exportelement In anKnoten.FindAll(Function(x) Solid(x.Typ))
            For Each n As Integer In d.Knoten
                ' The node itself and other surface nodes are skipped, so only interior neighbours
                ' in adjacent solid elements compete.
                If n = k OrElse oberflaeche.ContainsKey(n) Then Continue For
                Dim richtung As Double = Skalar(Einheit(Differenz(Knoten(n), Knoten(k))), innen)
                If richtung > besteRichtung Then
                    besteRichtung = richtung
                    bester = n
                End If
            Next
        Next
        ' When there is no interior neighbour or the stress at the node is zero, the result is 0
        ' instead of a division by zero.
        If sk = 0 Or bester = 0 Then Return 0
        Dim abstand As Double = Math.Sqrt(Skalar(Differenz(Knoten(bester), Knoten(k)), Differenz(Knoten(bester), Knoten(k))))
        ' The gradient is the stress drop relative to the surface stress, per unit distance. A
        ' surface stress of 200 and 150 at a neighbour 2 away give 50 / (200 * 2) = 0.125.
        Return Math.Abs(sk - Betragsgroesste(Hauptspannungen(knotenTensor(bester)))) / (Math.Abs(sk) * abstand)
    End Function

    Private Function Naechster(ByVal knotenListe As List(Of Integer), ByVal punkt As Double()) As Integer
        ' The list must not be empty. The scan starts from the first entry, and ties keep the node
        ' met first.
        Dim bester As Integer = knotenListe(0)
        For Each k As Integer In knotenListe
            Dim a As Double() = Differenz(Knoten(k), punkt)
            Dim b As Double() = Differenz(Knoten(bester), punkt)
            If Skalar(a, a) < Skalar(b, b) Then bester = k
        Next
        Return bester
    End Function

#Region "Tensoren und Vektoren"
    ''' <summary>Hauptspannungen des symmetrischen Tensors (xx yy zz xy yz zx), die größte zuerst.</summary>
    Private Shared Function Hauptspannungen(ByVal s As Double()) As Double()
        ' Shifts by the mean q, scales by p, takes half the determinant as r and reads the
        ' eigenvalues from cos(phi). For xx 0, yy 0, xy 10 this gives q 0, p 5.7735, r 0 and phi
        ' 30 degrees, so the result is 10, 0 and -10.
        Dim p1 As Double = s(3) * s(3) + s(4) * s(4) + s(5) * s(5)
        Dim q As Double = (s(0) + s(1) + s(2)) / 3
        Dim e As Double()
        ' Without shear the diagonal already holds the principal stresses, and the scaled form
        ' below would divide by p, which is 0 when the diagonal entries are equal.
        If p1 = 0 Then
            e = {s(0), s(1), s(2)}
        Else
            Dim p As Double = Math.Sqrt(((s(0) - q) ^ 2 + (s(1) - q) ^ 2 + (s(2) - q) ^ 2 + 2 * p1) / 6)
            Dim b0 As Double = (s(0) - q) / p, b1 As Double = (s(1) - q) / p, b2 As Double = (s(2) - q) / p
            Dim bxy As Double = s(3) / p, byz As Double = s(4) / p, bzx As Double = s(5) / p
            Dim r As Double = (b0 * (b1 * b2 - byz * byz) - bxy * (bxy * b2 - byz * bzx) + bzx * (bxy * byz - b1 * bzx)) / 2
            ' The clamp keeps rounding from pushing r past 1 or -1, where Acos would return NaN.
            Dim phi As Double = Math.Acos(Math.Max(-1, Math.Min(1, r))) / 3
            Dim e1 As Double = q + 2 * p * Math.Cos(phi)
            Dim e3 As Double = q + 2 * p * Math.Cos(phi + 2 * Math.PI / 3)
            ' The middle value follows from the trace, since the three eigenvalues sum to 3q.
            e = {e1, 3 * q - e1 - e3, e3}
        End If
        Array.Sort(e)
        Array.Reverse(e)
        Return e
    End Function

    Private Shared Function Betragsgroesste(ByVal werte As Double()) As Double
        Dim m As Double = 0
        For Each w As Double In werte
            If Math.Abs(w) > Math.Abs(m) Then m = w
        Next
        Return m
    End Function

    ''' <summary>Dreht den ebenen Tensor einer Platte aus ihren Elementachsen in die globalen Achsen.</summary>
    Private Shared Function Gedreht(ByVal s As Double(), ByVal achsen As Double()()) As Double()
        Dim lokal As Double(,) = {{s(0), s(3), 0}, {s(3), s(1), 0}, {0, 0, 0}}
        Dim g(2, 2) As Double
        For i As Integer = 0 To 2
            For j As Integer = 0 To 2
                For a As Integer = 0 To 2
                    For b As Integer = 0 To 2
                        ' The rows of achsen are the element axes in global coordinates. x (1,0,0)
                        ' and y (0,-1,0) with local xx 100 and xy 20 give global xx 100 and xy
                        ' -20.
                        g(i, j) += achsen(a)(i) * lokal(a, b) * achsen(b)(j)
                    Next
                Next
            Next
        Next
        Return {g(0, 0), g(1, 1), g(2, 2), g(0, 1), g(1, 2), g(2, 0)}
    End Function

    Private Shared Function Summe(ByVal a As Double(), ByVal b As Double()) As Double()
        Dim c(a.Length - 1) As Double
        For i As Integer = 0 To a.Length - 1
            c(i) = a(i) + b(i)
        Next
        Return c
    End Function

    Private Shared Function Differenz(ByVal a As Double(), ByVal b As Double()) As Double()
        Return Summe(a, Skaliert(b, -1))
    End Function

    Private Shared Function Skaliert(ByVal a As Double(), ByVal f As Double) As Double()
        Return Array.ConvertAll(a, Function(x) x * f)
    End Function

    Private Shared Function Skalar(ByVal a As Double(), ByVal b As Double()) As Double
        ' Only the first three components are used, so six-component tensors must not be passed
        ' here.
        Return a(0) * b(0) + a(1) * b(1) + a(2) * b(2)
    End Function

    Private Shared Function Kreuz(ByVal a As Double(), ByVal b As Double()) As Double()
        Return {a(1) * b(2) - a(2) * b(1), a(2) * b(0) - a(0) * b(2), a(0) * b(1) - a(1) * b(0)}
    End Function

    ''' <summary>Der Einheitsvektor; der Nullvektor bleibt 0.</summary>
    Private Shared Function Einheit(ByVal a As Double()) As Double()
        Dim l As Double = Math.Sqrt(Skalar(a, a))
        Return If(l = 0, New Double(2) {}, Skaliert(a, 1 / l))
    End Function
#End Region

End Class
