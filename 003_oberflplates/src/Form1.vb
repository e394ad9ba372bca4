Imports System 'für die .net-Funktionen

Public Class Form1
    Dim femap 'enthält das aktuelle Femap-Modell
    Dim outset As Object 'ermöglicht die Arbeit mit Output-Sets
    Dim rueckgabe as integer 'Hilfsfeld für die Rückgabewerte aller Api.Funktionen
    Const FGDEF_Elem_byType As Integer = 24
    Const FGDEF_Node_onElement As Integer = 20
    Const FT_Element As Integer = 8
    Const FT_NODE As Integer = 7
    Const C_PlotOnlyPlate As Integer = 32
    Const C_Rod As Integer = 1
    Const C_Bar As Integer = 2
    Const C_Beam As Integer = 5
    Const C_Plate_L As Integer = 17
    Const C_Plate_P As Integer = 18
    Const FT_PROPERTY As Integer = 11
    Const C_SOLID_L As Integer = 25
    Const C_SOLID_P As Integer = 26
    Const FT_Group As Integer = 24
    ''' <summary>
    ''' These are fixed helper IDs. Property 9999 and group 9999 are overwritten and later deleted
    ''' on every run.
    ''' </summary>
    Dim propID As Integer = 9999 'die ID für die Plot-Planar Eigenschaft
    Dim propspID As Integer = 9998 'die ID für den Eigenschaftssatz
    Dim Gruppennr As Integer = 9999 'die ID der Elementgruppe
    Dim Gruppennr2 As Integer = 9998 'die ID der Elementgruppe
    Dim dicke As Double = 0.001 'Dicke der Platte
    Dim gtitle As String = "Surface plate group" 'Titel der Gruppe

    Private Sub B_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_OK.Click

        ' The same number becomes both the plate property ID and the final group ID.
        propspID = Val(E_ID.Text) 'Zahlenwert aus der Texteingabe generieren
        Gruppennr2 = Val(E_ID.Text)
        dicke = Val(E_DICKE.Text) 'Zahlenwert aus der Texteingabe generieren
        gtitle = E_TITLE.Text
        Dim anz As Integer
        Dim mats As Object
        'Ressourcen für lokalisierte Messageboxen
        Dim resman As New System.Resources.ResourceManager("oberflplates.strings", GetType(Form1).Assembly)

        ' Thicknesses from 1e-9 to 10 in model units are accepted. Empty or non-numeric text gives
        ' 0 and is rejected.
        If dicke < 0.000000001 Or dicke > 10.0 Then 'Plausibilitätskontrolle
            MsgBox(resman.GetString("txtdicke"), MsgBoxStyle.Exclamation, resman.GetString("txtfehler"))
            Exit Sub
        End If

        ' Non-numeric text gives 0 from Val, so it fails this range check.
        If Gruppennr2 < 1 Or Gruppennr2 > 999999 Then
            MsgBox(resman.GetString("txtgruppe"), MsgBoxStyle.Exclamation, resman.GetString("txtfehler"))
            Exit Sub
        End If

        Dim matliste, tit As Object
        Dim maxid As Integer
        Dim sel As Integer = 0
        maxid = 0
        matliste = femap.feMatl
        rueckgabe = matliste.GetTitleList(sel, maxid, anz, mats, tit) 'Liste der Materialien,
        'Namen und IDs geben. Wird für die Listbox benötigt
        LB_BOX.Items.Clear() 'Liste ist vorher immer leer - wegen Zähler
        If anz < 1 Then
            MsgBox(resman.GetString("txtmaterial"), MsgBoxStyle.Exclamation, resman.GetString("txtfehler"))
            MsgBox("Das aktive Modell enthält keine Material", MsgBoxStyle.Exclamation, "Fehler") '- dann abbrechen
            Exit Sub
        End If

        'Liste mit allen Materialien packen
        Dim i As Integer
        For i = 1 To anz
            LB_BOX.Items.Add(mats(i - 1) & "     " & tit(i - 1))
        Next

        ' From here on, picking a material in LB_BOX does the actual work.
        GB_1.visible = False 'Materialliste anzeigen, Kopfdaten verstecken
        GB_2.visible = True
    End Sub

    Private Sub B_Abbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Abbrechen.Click
        Me.Close() 'Formular ausblenden
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
         On Error Resume Next
        ' Without a path, GetObject attaches to an already running Femap. If none is running, the
        ' add-in closes.
        femap = GetObject(, "femap.model")
        ' Verbindung mit femap herstellen
        If Err.Number Then 'wenn Fehler auftreten anstatt einen hinterfotzigen COMException zu erleiden
            'in einem modalen Dialog melden
            Dim resman As New System.Resources.ResourceManager("oberflplates.strings", GetType(Form1).Assembly)

            MsgBox(resman.GetString("txtfemap"), MsgBoxStyle.Exclamation, resman.GetString("txtfehler"))
            Err.Clear()
            Application.Exit()

        End If


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'leer

    End Sub

    Private Sub LB_BOX_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LB_BOX.SelectedIndexChanged

        Dim resman As New System.Resources.ResourceManager("oberflplates.strings", GetType(Form1).Assembly)

        If LB_BOX.SelectedIndex < 0 Then
            MsgBox(resman.GetString("txtmaterial1"))
            Exit Sub
        End If

        GB_2.Visible = False
        GB_1.visible = True

        'das aktive Modell liegt übrigens im object femap

        femap.feAppLock()
        Dim mat As String = LB_BOX.SelectedItem.ToString
        Dim matteil As String = mat.Substring(0, 6)
        Dim matnr As Integer = Val(matteil)

        'Elemente, Elementegruppe und Eigenschaften deklarieren
        Dim prop, meshel, meshelem, group As Object

        'benötigte Sets deklarieren
        Dim outset, outset2 As Object

        meshel = femap.feSet
        meshelem = femap.feSet

        'Das View-Objekt herausfinden und den Ansichtsmodus ermitteln
        Dim ret As Integer
        Dim view = femap.feView
        rueckgabe = femap.feAppGetActiveView(ret)
        view.Get(ret)

        'nur in den Modi dynamische Rotaton und Drahtgitter arbeiten
        If view.Mode >= 6 Then
            MsgBox(resman.GetString("txtview"), MsgBoxStyle.Exclamation, resman.GetString("txtfehler"))
            femap.feAppUnLock()
            Exit Sub
        End If

        'Output-Sets anlegen
        outset2 = femap.feSet
        outset = femap.feSet

        'ein Set mit den Solidelementen und ein Set mit allen Knoten aufstellen
        rueckgabe = outset.AddRule(C_SOLID_L, FGDEF_Elem_byType)
        rueckgabe = outset.AddRule(C_SOLID_P, FGDEF_Elem_byType)
        rueckgabe = outset2.AddAll(FT_NODE)

        'abbrechen, wenn keine Knoten oder Solidelemente vorhanden sind
        If outset2.Count < 1 Or outset.Count < 1 Then
            MsgBox(resman.GetString("txtelemente"), MsgBoxStyle.Exclamation, resman.GetString("txtfehler"))
            femap.feAppUnLock()
            Exit Sub
        End If

        'Eigenschaftssätze anlegen
        femap.feDelete(FT_PROPERTY, propID)

        prop = femap.feProp

        'und als Plot-Only-Plate kennzeichnen, über das Prop-Objekt
        prop.type = C_PlotOnlyPlate
        prop.title = "Plot Planar"
        prop.Put(propID)

        'vorhandenen Eigenschaftssatz löschen
        femap.feDelete(FT_PROPERTY, propspID)

        prop = femap.feProp

        prop.type = C_Plate_L
        prop.matlID = matnr
        prop.pval(0) = dicke
        prop.title = gtitle

        prop.Put(propspID)

        'Orientierungsvektor anlegen
        Dim edge(3) As Double
        edge(0) = 1
        edge(1) = 0
        edge(2) = 0

        'Die Elemente per feMeshEdgeMembers erzeugen
        rueckgabe = femap.feMeshEdgeMembers(outset.ID, outset2.ID, propID, edge)

        'Plot-Planar-Elemente markieren um eine neue Group daraus zu definieren
        rueckgabe = meshel.AddRule(C_PlotOnlyPlate, FGDEF_Elem_byType)


        'Jetzt eine Gruppe anlegen.
        group = femap.feGroup 'Die neue Group aufstellen
        group.Title = "PlotPlanar"
        rueckgabe = group.SetAdd(FT_Element, meshel.ID)
        rueckgabe = group.Put(Gruppennr)


        Dim deformed, igroup As Integer
        Dim drawn As Boolean

        'momentane Einstellungen im View sammeln
        deformed = view.Deformed
        igroup = view.Group
        drawn = view.Draw(9)
        view.Deformed = 0
        view.Group = Gruppennr 'und die Gruppen-ID neu eintragen


        'und zeichnen lassen, aber nur die Gruppe mit den Platten drin.
        view.Draw(9) = True
        rueckgabe = view.Put(ret)


        'die errechneten Elemente aufzeichnen
        rueckgabe = view.Redraw

        'Elemente von der Benutzeroberfläche auswählen lassen
        Dim presult, anzsel As Integer
        Dim outsetsel As Object
        outsetsel = femap.feSet
        presult = 0
        anzsel = 0

        ' The lock is released around the interactive selection so the user can pick in the Femap
        ' window, and it is taken again right after.
        femap.feAppUnLock()
        presult = outsetsel.Select(FT_Element, True, "Oberflächenelemente auswählen")
        femap.feAppLock()
        anzsel = outsetsel.Count


        'View wiederherstellen
        view.Deformed = deformed
        view.Group = igroup
        view.Draw(9) = drawn
        rueckgabe = view.Put(ret)
        rueckgabe = view.Redraw

        'Ist ausgewähltes set leer?
        'dann PlotPlanar-Elemente wieder löschen wenn nichts ausgewählt wurde
        'UND auch Neue Group Löschen

        If presult <> -1 Or anzsel < 1 Then
            'löscht die erzeugten Plot-Planar-Elemente
            rueckgabe = meshelem.AddRule(C_PlotOnlyPlate, FGDEF_Elem_byType)
            rueckgabe = femap.feDelete(FT_Element, meshelem.ID)

            rueckgabe = meshelem.Clear
            'Groups
            rueckgabe = meshelem.Add(group.ID)
            'und die Gruppe löschen
            rueckgabe = femap.feDelete(FT_Group, meshelem.ID)
            'die Plot-Planar Eigenschaft löschen
            rueckgabe = femap.feDelete(FT_PROPERTY, propID)
            'den Eigenschaftssatz ebenso löschen
            rueckgabe = femap.feDelete(FT_PROPERTY, propspID)

            femap.feAppUnLock()
            Exit Sub

        End If

        'Elementtyp der ausgewählten Elemente ändern und eine Gruppe damit anlegen
        Dim coordsys, offsetonaxis As Integer
        offsetonaxis = 0
        coordsys = 0
        Dim edge1(3) As Double

        ' The picked plot-only plates become linear plates with the user's property. This must run
        ' before the cleanup below, because a converted element no longer matches the type rule
        ' and so survives the deletion.
        rueckgabe = femap.feModifyElemType(outsetsel.ID, propspID, offsetonaxis, coordsys, edge1)

        Dim group1 As Object
        group1 = femap.feGroup
        group1.Title = gtitle
        rueckgabe = group1.SetAdd(FT_Element, outsetsel.ID)
        rueckgabe = group1.Put(Gruppennr2)

        ' The model is rebuilt after the element types change, before the helper data is removed.
        femap.feFileRebuild(True, True)

        'Aufräumen: Plot-Planar-Elemente, Hilfsgruppe und Plot-Planar Eigenschaft wieder löschen
        rueckgabe = meshelem.AddRule(C_PlotOnlyPlate, FGDEF_Elem_byType)
        rueckgabe = femap.feDelete(FT_Element, meshelem.ID)

        'Hilfsgruppe löschen
        rueckgabe = meshelem.Clear
        rueckgabe = meshelem.Add(group.ID)
        rueckgabe = femap.feDelete(FT_Group, meshelem.ID)

        'Plot-Planar Eigenschaft löschen
        rueckgabe = meshelem.Clear
        rueckgabe = meshelem.Add(propID)
        rueckgabe = femap.feDelete(FT_PROPERTY, meshelem.ID)

        femap.feAppUnLock()

        rueckgabe = view.Redraw

        Dim param As String

        param = resman.GetString("txtplsurfg") & Gruppennr2 & " >" & E_TITLE.Text & "< " & resman.GetString("txterfolg")

        ret = 0
        femap.feAppMessage(ret, param)

        Me.Close()

    End Sub

End Class
