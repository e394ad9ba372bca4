Imports System.Resources


Partial Public Class Form1
    Inherits Form


    Private Sub B_ABBRECHEN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_ABBRECHEN.Click
        Me.Close()

    End Sub

    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim iVersion As Integer
        'On Error Resume Next, um auf die Fehlerbehandlung zu kommen 
        On Error Resume Next
        ' With an empty path, GetObject attaches to an instance that is already running. If none
        ' is running it raises an error, and under On Error Resume Next only Err.Number reports
        ' it.
        femap = GetObject(, "femap.model")
        If (Err.Number <> 0) Then
            Dim rm As New ResourceManager("winLIFEexport.strings", GetType(Form1).Assembly)
            MsgBox(rm.GetString("txtfemap"), MsgBoxStyle.Exclamation Or _
MsgBoxStyle.OkOnly, rm.GetString("txtfehler"))
            Err.Clear()
            System.Windows.Forms.Application.Exit()
        Else
            iVersion = femap.feAppVersion
            ' This is an integer comparison, so any version value below 930 ends the helper.
            If iVersion < 930 Then
                Dim rm As New ResourceManager("winLIFEexport.strings", GetType(Form1).Assembly)
                MsgBox(rm.GetString("txtversion"), MsgBoxStyle.Exclamation Or _
        MsgBoxStyle.OkOnly, rm.GetString("txtfehler"))
                Err.Clear()
                System.Windows.Forms.Application.Exit()
            End If
        End If


    End Sub

#Region "Subrutinen für Plot-Elemente"

    Private Sub Oberflaechen_plot_planar_erzeugen()
        Dim nErr As Integer, nRule As Integer
        Dim fmDomainSurf As Object
        Dim fmPSetSurf As Object

        fmDomainSurf = femap.feSet
        fmPSetSurf = femap.feSet

        ' Get surface elements by type
        nRule = fmPSetSurf.AddRule(C_SOLID_L, FGD_ELEM_BYTYPE)
        nRule = fmPSetSurf.AddRule(C_SOLID_P, FGD_ELEM_BYTYPE)

        'alle sichtbaren Elemente zufügen
        nErr = fmDomainSurf.AddAll(FT_NODE)

        ' Bei einem leeren Domaine gibt es keine Möglichkeit die Elemente zu bestimmen
        ' Wenn die Domaine leer ist, müsste eine Warnung ausgegeben werden

        If (fmDomainSurf.Count < 1 Or fmPSetSurf.Count < 1) Then
            Exit Sub
        End If

        ' Löschen von evtl. vorhandenem plot_only
        femap.feDelete(FT_PROP, 9997)

        '*************************************************
        ' Erzeugen eines Plate Elementes
        Dim fmPropPlot As Object

        fmPropPlot = femap.feProp
        With fmPropPlot
            .type = C_Plate_P                    ' Plate Type 
            .title = "Plate"                     ' Plate Title
            .Put(9997)
        End With


        '*************************************************
        ' Plot-Elemente erzeugen

        Dim iGrp(3) As Double
        ' iGrp(3) gives four slots, 0 to 3. The last one keeps its default of 0.
        iGrp(0) = 1
        iGrp(1) = 0
        iGrp(2) = 0

        nErr = femap.feMeshEdgeMembers(fmPSetSurf.ID, fmDomainSurf.ID, 9997, iGrp)

    End Sub


    Private Sub Ecken_plot_only_erzeugen()
        Dim nErr As Integer, nRule As Integer
        Dim fmDomain As Object
        Dim fmPSet As Object


        fmDomain = femap.feSet
        fmPSet = femap.feSet

        ' Get surface elements by type
        nRule = fmPSet.AddRule(C_Plate_L, FGD_ELEM_BYTYPE)
        nRule = fmPSet.AddRule(C_Plate_P, FGD_ELEM_BYTYPE)

        'alle sichtbaren Elemente zufügen
        nErr = fmDomain.AddAll(FT_NODE)

        ' Bei einem leeren Domaine gibt es keine Möglichkeit die Elemente zu bestimmen
        ' Wenn die Domaine leer ist, müsste eine Warnung ausgegeben werden

        If (fmDomain.Count < 1 Or fmPSet.Count < 1) Then
            Exit Sub
        End If

        ' Löschen von evtl. vorhandenem plot_only
        femap.feDelete(FT_PROP, 9997)

        '*************************************************
        ' Erzeugen eines Plot-only Elementes
        Dim fmPropPlot As Object

        fmPropPlot = femap.feProp
        With fmPropPlot
            .type = C_PlotOnly                   ' Plot only Type 
            .title = "Plot only"       ' Plot Only Title
            .Put(9997)
        End With

        '*************************************************
        ' Plot-Elemente erzeugen

        Dim iGrp(3) As Double
        iGrp(0) = 1
        iGrp(1) = 0
        iGrp(2) = 0

        nErr = femap.feMeshEdgeMembers(fmPSet.ID, fmDomain.ID, 9997, iGrp)

    End Sub


    Private Sub Oberflaechen_plot_planar_loeschen()
        Dim nErr As Integer
        Dim fmPSetDel As Object

        fmPSetDel = femap.feSet

        'löschen
        nErr = fmPSetDel.AddRule(9997, FGD_ELEM_BYPROP)

        ' The set first holds what the by-property rule finds for 9997. These are deleted while
        ' property 9997 still exists; then the set is emptied and the property is removed.
        nErr = femap.feDelete(FT_ELEM, fmPSetDel.ID)
        nErr = fmPSetDel.Clear
        nErr = fmPSetDel.Add(9997)
        nErr = femap.feDelete(FT_PROP, fmPSetDel.ID)

    End Sub


    Private Sub Ecken_plot_only_loeschen()
        Dim nErr As Integer
        Dim fmPSetDel As Object

        fmPSetDel = femap.feSet

        'löschen
        nErr = fmPSetDel.AddRule(C_PlotOnly, FGD_ELEM_BYTYPE)

        nErr = femap.feDelete(FT_ELEM, fmPSetDel.ID)
        nErr = fmPSetDel.Clear
        nErr = fmPSetDel.Add(9997)
        nErr = femap.feDelete(FT_PROP, fmPSetDel.ID)

    End Sub


#End Region
End Class
