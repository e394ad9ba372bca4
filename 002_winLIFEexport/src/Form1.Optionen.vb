' Keeps the export options on the form consistent by enabling, disabling, checking and unchecking
' controls whenever a radio button or check box changes. The preset radio buttons RB_WELDET,
' RB_HOTSPOT, RB_SPGR_RA and RB_SPGR_MULTI fix the exported quantities and element types.
' RB_UserDefinition gives that choice back to the user, and the CB_HAUPTSPANNUNGEN and
' CB_SPANNUNGSTENSOREN handlers then decide which further options fit the chosen pair. Setting
' Checked in code raises that control's CheckedChanged event when the value actually changes, so
' the handlers call one another; RB_Node, CB_PLATE, CB_TRANSFORM and CB_Export are often reached
' this way. The final state therefore depends on the order of assignments, and the last write to a
' property wins. The handlers read and write only control properties.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Form Events Checkchanged"

    ''' <summary>
    ''' Acts only on the check event, not when RB_WELDET is unchecked. It fixes the exported
    ''' quantities to CB_SPANNUNGSTENSOREN and CB_NORMALENVEKTOR, limits element types to solids and
    ''' plates, and selects node results. GB_EXPORTGROESSEN is disabled, so the user cannot change
    ''' the quantity boxes afterwards.
    ''' </summary>
    Private Sub RB_WELDET_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_WELDET.CheckedChanged
        If RB_WELDET.Checked Then


            GB_EXPORTGROESSEN.Enabled = False
            ' These assignments raise the check boxes' own handlers when a value changes. The
            ' CB_HAUPTSPANNUNGEN, CB_SPANNUNGSTENSOREN and CB_NORMALENVEKTOR handlers act only
            ' while RB_UserDefinition is checked, so their case logic does not run here unless
            ' that radio button is still checked.
            CB_HAUPTSPANNUNGEN.Checked = False
            CB_SPANNUNGSTENSOREN.Checked = True
            CB_NORMALENVEKTOR.Checked = True
            CB_KNOTENKOORD.Checked = False
            CB_TEMPERATUR.Checked = False
            CB_OBERFLINDEX.Checked = False
            CB_SPGR_MULTI.Checked = False
            CB_OBERFLRAU.Checked = False
            CB_Solids.Enabled = True
            CB_PLATE.Enabled = True
            CB_BEAM.Enabled = False
            CB_BAR.Enabled = False
            CB_ROD.Enabled = False
            CB_SPGR.Enabled = False
            CB_SPGR.Checked = False
            CB_CWELD.Enabled = False
            GB_METHODE.Enabled = True
            CB_Export.Enabled = True
            RB_Node.Enabled = True
            ' If RB_Node was unchecked, this raises RB_Node_CheckedChanged. That handler
            ' re-enables CB_BEAM, CB_BAR, CB_ROD and CB_CWELD, then narrows them by the stress-box
            ' case. With tensors on and principal stresses off, it unchecks beam, bar and rod and
            ' checks CB_Solids. The lines below run after it returns, so their values are final.
            RB_Node.Checked = True
            RB_Element.Enabled = False

            ' At least one of solids or plates must stay selected, and solids is the default.
            ' Example: both unchecked → CB_Solids becomes checked, and the next test then sees no
            ' plate and disables GB_TRANS.
            If Not CB_Solids.Checked And Not CB_PLATE.Checked Then
                CB_Solids.Checked = True
            End If

            If CB_PLATE.Checked Then
                GB_TRANS.Enabled = True
            Else
                GB_TRANS.Enabled = False
            End If
            GB_EXTRAPOLATION.Enabled = True
            ' Checking CB_TRANSFORM runs CB_TRANSFORM_CheckedChanged. Because CB_NORMALENVEKTOR
            ' was checked above, E_X, E_Y and E_Z end up disabled.
            CB_TRANSFORM.Checked = True

        End If
    End Sub

    ''' <summary>
    ''' Preset for plates only with element results. Unlike the other presets, this handler also
    ''' handles the uncheck event: leaving RB_HOTSPOT disables and clears CB_QUICKCHECK. In this
    ''' file, only this handler enables CB_QUICKCHECK.
    ''' </summary>
    Private Sub RB_HOTSPOT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_HOTSPOT.CheckedChanged
        If RB_HOTSPOT.Checked Then


            GB_EXPORTGROESSEN.Enabled = False
            CB_HAUPTSPANNUNGEN.Checked = False
            CB_SPANNUNGSTENSOREN.Checked = True
            CB_NORMALENVEKTOR.Checked = True
            CB_KNOTENKOORD.Checked = False
            CB_TEMPERATUR.Checked = False
            CB_OBERFLINDEX.Checked = False
            CB_SPGR_MULTI.Checked = False
            CB_OBERFLRAU.Checked = False
            CB_Solids.Enabled = False
            CB_Solids.Checked = False
            CB_PLATE.Enabled = True
            CB_BEAM.Enabled = False
            CB_BAR.Enabled = False
            CB_ROD.Enabled = False
            CB_SPGR.Enabled = False
            CB_SPGR.Checked = False
            CB_CWELD.Enabled = False
            RB_Element.Enabled = True
            ' Element results are selected, and RB_Node is disabled so node results cannot be
            ' chosen under this preset.
            RB_Element.Checked = True
            RB_Node.Enabled = False

            ' CB_Solids was unchecked just above, so this test reduces to "CB_PLATE unchecked",
            ' and plates end up selected in every case. Checking CB_PLATE runs
            ' CB_PLATE_CheckedChanged, whose GB_TRANS result is overwritten by the next
            ' assignment.
            If Not CB_Solids.Checked And Not CB_PLATE.Checked Then
                CB_PLATE.Checked = True
            End If
            
            ' Set explicitly, so GB_TRANS is enabled whatever CB_PLATE_CheckedChanged computed.
            ' That handler reaches the same result for a checked plate with RB_HOTSPOT and
            ' RB_Element checked.
            GB_TRANS.Enabled = True
            GB_METHODE.Enabled = False
            GB_EXTRAPOLATION.Enabled = False
            CB_Export.Enabled = False
            E_GRUPPE.Enabled = False
            CB_TRANSFORM.Checked = True
            ' Unchecking CB_Export runs CB_Export_CheckedChanged, which disables E_GRUPPE too. The
            ' explicit disable above covers the case where CB_Export was already unchecked and no
            ' event fires.
            CB_Export.Checked = False

            ' CB_TRANSFORM was checked with CB_NORMALENVEKTOR on, so CB_TRANSFORM_CheckedChanged
            ' already leaves these boxes disabled when it runs; these lines also cover the case
            ' where CB_TRANSFORM was already checked and no event fired.
            E_X.Enabled = False
            E_Y.Enabled = False
            E_Z.Enabled = False
            CB_QUICKCHECK.Enabled = True
        Else
            ' Reached when RB_HOTSPOT loses its check; the quick check is cleared so it cannot
            ' carry over into another mode.
            CB_QUICKCHECK.Enabled = False
            CB_QUICKCHECK.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Preset for solids only with node results. It exports CB_KNOTENKOORD and CB_OBERFLINDEX with
    ''' the stress tensors, instead of the normal vector.
    ''' </summary>
    Private Sub RB_SPGR_RA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_SPGR_RA.CheckedChanged
        If RB_SPGR_RA.Checked Then
            GB_EXPORTGROESSEN.Enabled = False
            CB_HAUPTSPANNUNGEN.Checked = False
            CB_SPANNUNGSTENSOREN.Checked = True
            CB_NORMALENVEKTOR.Checked = False
            CB_KNOTENKOORD.Checked = True
            CB_TEMPERATUR.Checked = False
            CB_OBERFLINDEX.Checked = True
            CB_SPGR_MULTI.Checked = False
            CB_OBERFLRAU.Checked = False
            CB_Solids.Enabled = True
            CB_Solids.Checked = True
            CB_PLATE.Enabled = False
            ' Unchecking plates raises CB_PLATE_CheckedChanged, which disables GB_TRANS and clears
            ' CB_TRANSFORM. GB_TRANS is then also set off explicitly below.
            CB_PLATE.Checked = False
            CB_BEAM.Enabled = False
            CB_BAR.Enabled = False
            CB_ROD.Enabled = False
            CB_CWELD.Enabled = False
            CB_SPGR.Enabled = False
            CB_SPGR.Checked = False
            GB_TRANS.Enabled = False
            GB_METHODE.Enabled = True
            GB_EXTRAPOLATION.Enabled = False
            CB_Export.Enabled = True
            RB_Element.Enabled = False
            RB_Node.Enabled = True
            ' Coming from element results, RB_Node_CheckedChanged enables plates and spot welds
            ' again, so they are disabled once more.
            RB_Node.Checked = True
            CB_PLATE.Enabled = False
            CB_CWELD.Enabled = False
            RB_Element.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same shape as the RB_SPGR_RA preset, but exports CB_SPGR_MULTI instead of node coordinates
    ''' and surface index. It also unchecks beam, bar and rod rather than only disabling them.
    ''' </summary>
    Private Sub RB_SPGR_MULTI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_SPGR_MULTI.CheckedChanged
        If RB_SPGR_MULTI.Checked Then
            GB_EXPORTGROESSEN.Enabled = False
            CB_HAUPTSPANNUNGEN.Checked = False
            CB_SPANNUNGSTENSOREN.Checked = True
            CB_NORMALENVEKTOR.Checked = False
            CB_KNOTENKOORD.Checked = False
            CB_TEMPERATUR.Checked = False
            CB_OBERFLINDEX.Checked = False
            CB_SPGR_MULTI.Checked = True
            CB_OBERFLRAU.Checked = False
            CB_Solids.Enabled = True
            CB_Solids.Checked = True
            CB_PLATE.Enabled = False
            CB_PLATE.Checked = False
            CB_BEAM.Enabled = False
            CB_BEAM.Checked = False
            CB_BAR.Enabled = False
            CB_BAR.Checked = False
            CB_ROD.Enabled = False
            CB_ROD.Checked = False
            CB_CWELD.Enabled = False
            GB_TRANS.Enabled = False
            GB_METHODE.Enabled = True
            GB_EXTRAPOLATION.Enabled = False
            CB_Export.Enabled = True
            RB_Element.Enabled = False
            RB_Node.Enabled = True
            ' Coming from element results, RB_Node_CheckedChanged enables plates and spot welds
            ' again, so they are disabled once more.
            RB_Node.Checked = True
            CB_PLATE.Enabled = False
            CB_CWELD.Enabled = False
            RB_Element.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Unlocks GB_EXPORTGROESSEN and sets the other options from the current pair of
    ''' CB_HAUPTSPANNUNGEN and CB_SPANNUNGSTENSOREN values. When neither box is checked, no case
    ''' matches, and the dependent controls keep whatever state the previous preset left.
    ''' </summary>
    Private Sub RB_UserDefinition_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_UserDefinition.CheckedChanged
        If RB_UserDefinition.Checked Then


            GB_EXPORTGROESSEN.Enabled = True
            CB_HAUPTSPANNUNGEN.Enabled = True
            ' The three cases below test different combinations of the two boxes, and no branch
            ' changes either box, so at most one case runs.
            CB_SPANNUNGSTENSOREN.Enabled = True

            'Fall 1 - Hauptspannungen
            If CB_HAUPTSPANNUNGEN.Checked = True And CB_SPANNUNGSTENSOREN.Checked = False Then
                CB_SPANNUNGSTENSOREN.Enabled = True
                CB_KNOTENKOORD.Enabled = False
                CB_OBERFLINDEX.Enabled = False
                CB_NORMALENVEKTOR.Enabled = False
                CB_TEMPERATUR.Enabled = True
                CB_OBERFLINDEX.Enabled = False
                CB_OBERFLRAU.Enabled = True
                CB_SPGR_MULTI.Enabled = False
                CB_Solids.Enabled = True
                CB_PLATE.Enabled = True
                CB_BEAM.Enabled = True
                CB_BAR.Enabled = True
                CB_ROD.Enabled = True
                CB_CWELD.Enabled = False
                GB_METHODE.Enabled = True
                GB_EXTRAPOLATION.Enabled = False
                CB_SPGR.Enabled = True
                CB_Export.Enabled = True
                ' Looks up txtSpannungen in the winLIFEexport.strings resources of Form1's
                ' assembly for the current UI culture and uses it as the GB_Spannungen caption.
                ' Each case repeats this lookup.
                Dim r As Resources.ResourceManager = New Resources.ResourceManager("winLIFEexport.strings", GetType(Form1).Assembly)
                Me.GB_Spannungen.Text = r.GetString("txtSpannungen")
            End If

            '2 - SPANNUNGSTENSOREN
            If CB_SPANNUNGSTENSOREN.Checked = True And CB_HAUPTSPANNUNGEN.Checked = False Then
                CB_SPANNUNGSTENSOREN.Enabled = True
                CB_KNOTENKOORD.Enabled = True
                CB_OBERFLINDEX.Enabled = True
                CB_NORMALENVEKTOR.Enabled = True
                CB_TEMPERATUR.Enabled = True
                CB_SPGR_MULTI.Enabled = True
                CB_OBERFLINDEX.Enabled = True
                CB_OBERFLRAU.Enabled = True
                CB_Solids.Enabled = True

                ' Plates are withheld when RB_SPGR_RA, RB_SPGR_MULTI or CB_SPGR_MULTI is checked.
                ' Unchecking CB_PLATE here runs CB_PLATE_CheckedChanged before GB_TRANS is decided
                ' below.
                If RB_SPGR_RA.Checked Or RB_SPGR_MULTI.Checked Or CB_SPGR_MULTI.Checked Then
                    CB_PLATE.Enabled = False
                    CB_PLATE.Checked = False
                Else
                    CB_PLATE.Enabled = True
                End If

                If CB_PLATE.Checked = True Then
                    GB_TRANS.Enabled = True
                Else
                    GB_TRANS.Enabled = False
                End If

                CB_BEAM.Enabled = True
                CB_BAR.Enabled = True
                CB_ROD.Enabled = True
                CB_CWELD.Enabled = False
                GB_METHODE.Enabled = True
                GB_EXTRAPOLATION.Enabled = False
                CB_SPGR.Enabled = True
                CB_Export.Enabled = True
                Dim r As Resources.ResourceManager = New Resources.ResourceManager("winLIFEexport.strings", GetType(Form1).Assembly)
                Me.GB_Spannungen.Text = r.GetString("txtSpannungen")
            End If

            'Fall 3 - SPANNUNGSTENSOREN und Hauptspannungen
            If CB_HAUPTSPANNUNGEN.Checked = True And CB_SPANNUNGSTENSOREN.Checked = True Then
                CB_HAUPTSPANNUNGEN.Enabled = True
                CB_SPANNUNGSTENSOREN.Enabled = True
                CB_KNOTENKOORD.Enabled = True
                CB_OBERFLINDEX.Enabled = True
                CB_NORMALENVEKTOR.Enabled = True
                CB_TEMPERATUR.Enabled = True
                CB_OBERFLINDEX.Enabled = True
                CB_OBERFLRAU.Enabled = True
                CB_NORMALENVEKTOR.Enabled = True
                CB_SPGR_MULTI.Enabled = True
                CB_OBERFLRAU.Enabled = True
                CB_Solids.Enabled = True
                ' In this case CB_PLATE is enabled without the SPGR test used in the tensors-only
                ' case.
                CB_PLATE.Enabled = True

                If CB_PLATE.Checked = True Then
                    GB_TRANS.Enabled = True
                Else
                    GB_TRANS.Enabled = False
                End If

                CB_BEAM.Enabled = True
                CB_BAR.Enabled = True
                CB_ROD.Enabled = True
                CB_CWELD.Enabled = False
                GB_METHODE.Enabled = True
                GB_EXTRAPOLATION.Enabled = False
                CB_SPGR.Enabled = True
                CB_Export.Enabled = True
                Dim r As Resources.ResourceManager = New Resources.ResourceManager("winLIFEexport.strings", GetType(Form1).Assembly)
                Me.GB_Spannungen.Text = r.GetString("txtSpannungen")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any change of selection shows tb_selection; nothing in this file hides it again.
    ''' </summary>
    Private Sub LB_OUTPUTSET_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LB_OUTPUTSET.SelectedIndexChanged
        tb_selection.Visible = True
    End Sub

    ''' <summary>
    ''' Only acts while RB_UserDefinition is checked, so presets that set CB_HAUPTSPANNUNGEN are not
    ''' overridden. With principal stresses only, beam, bar and rod are usable. Node coordinates,
    ''' surface index, normal vector and CB_SPGR_MULTI are disabled but keep their checks.
    ''' </summary>
    Private Sub CB_HAUPTSPANNUNGEN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_HAUPTSPANNUNGEN.CheckedChanged
        If RB_UserDefinition.Checked Then


            'HSP und not SPt
            If CB_HAUPTSPANNUNGEN.Checked = True And CB_SPANNUNGSTENSOREN.Checked = False Then
                CB_SPANNUNGSTENSOREN.Enabled = True
                CB_KNOTENKOORD.Enabled = False
                CB_OBERFLINDEX.Enabled = False
                CB_NORMALENVEKTOR.Enabled = False
                CB_TEMPERATUR.Enabled = True
                CB_OBERFLINDEX.Enabled = False
                CB_OBERFLRAU.Enabled = True
                CB_SPGR_MULTI.Enabled = False
                CB_Solids.Enabled = True
                CB_PLATE.Enabled = True
                CB_BEAM.Enabled = True
                CB_BAR.Enabled = True
                CB_ROD.Enabled = True
                CB_CWELD.Enabled = False
                GB_METHODE.Enabled = True
                GB_EXTRAPOLATION.Enabled = False
                CB_SPGR.Enabled = True
                CB_Export.Enabled = True
                Dim r As Resources.ResourceManager = New Resources.ResourceManager("winLIFEexport.strings", GetType(Form1).Assembly)
                Me.GB_Spannungen.Text = r.GetString("txtSpannungen")
            End If

            'SPTEN und not HSP
            If CB_SPANNUNGSTENSOREN.Checked = True And CB_HAUPTSPANNUNGEN.Checked = False Then
                ' With tensors only, beam, bar and rod are disabled but keep their checks.
                ' CB_PLATE is enabled without any SPGR test.
                CB_SPANNUNGSTENSOREN.Enabled = True
                CB_KNOTENKOORD.Enabled = True
                CB_OBERFLINDEX.Enabled = True
                CB_NORMALENVEKTOR.Enabled = True
                CB_TEMPERATUR.Enabled = True
                CB_SPGR_MULTI.Enabled = True
                CB_OBERFLINDEX.Enabled = True
                CB_OBERFLRAU.Enabled = True
                CB_Solids.Enabled = True
                CB_PLATE.Enabled = True
                If CB_PLATE.Checked = True Then
                    GB_TRANS.Enabled = True
                Else
                    GB_TRANS.Enabled = False
                End If
                CB_BEAM.Enabled = False
                CB_BAR.Enabled = False
                CB_ROD.Enabled = False
                CB_CWELD.Enabled = False
                GB_METHODE.Enabled = True
                GB_EXTRAPOLATION.Enabled = False
                CB_SPGR.Enabled = True
                CB_Export.Enabled = True

                Dim r As Resources.ResourceManager = New Resources.ResourceManager("winLIFEexport.strings", GetType(Form1).Assembly)
                Me.GB_Spannungen.Text = r.GetString("txtSpannungen")
            End If

            'SPTEN und  HSP
            If CB_HAUPTSPANNUNGEN.Checked = True And CB_SPANNUNGSTENSOREN.Checked = True Then

                ' With both boxes checked, CB_PLATE is disabled along with beam, bar and rod,
                ' leaving CB_Solids as the only enabled element type from this handler.
                CB_HAUPTSPANNUNGEN.Enabled = True
                CB_SPANNUNGSTENSOREN.Enabled = True
                CB_KNOTENKOORD.Enabled = True
                CB_OBERFLINDEX.Enabled = True
                CB_NORMALENVEKTOR.Enabled = True
                CB_TEMPERATUR.Enabled = True
                CB_OBERFLINDEX.Enabled = True
                CB_OBERFLRAU.Enabled = True
                CB_NORMALENVEKTOR.Enabled = True
                CB_SPGR_MULTI.Enabled = True
                CB_OBERFLRAU.Enabled = True
                CB_Solids.Enabled = True
                CB_PLATE.Enabled = False
                CB_BEAM.Enabled = False
                CB_BAR.Enabled = False
                CB_ROD.Enabled = False
                CB_CWELD.Enabled = False
                GB_METHODE.Enabled = True
                GB_EXTRAPOLATION.Enabled = False
                CB_SPGR.Enabled = True
                CB_Export.Enabled = True
                Dim r As Resources.ResourceManager = New Resources.ResourceManager("winLIFEexport.strings", GetType(Form1).Assembly)
                Me.GB_Spannungen.Text = r.GetString("txtSpannungen")
            End If

            ' With neither quantity chosen, the dependent options are disabled and unchecked, so
            ' enabling them again later starts from unchecked. Element-type boxes are left as they
            ' were.
            If CB_HAUPTSPANNUNGEN.Checked = False And CB_SPANNUNGSTENSOREN.Checked = False Then
                CB_TEMPERATUR.Enabled = False
                CB_TEMPERATUR.Checked = False
                CB_SPGR_MULTI.Enabled = False
                CB_SPGR_MULTI.Checked = False
                CB_OBERFLINDEX.Enabled = False
                CB_OBERFLINDEX.Checked = False
                CB_OBERFLRAU.Enabled = False
                CB_OBERFLRAU.Checked = False
                CB_NORMALENVEKTOR.Enabled = False
                CB_NORMALENVEKTOR.Checked = False
                CB_KNOTENKOORD.Enabled = False
                CB_KNOTENKOORD.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the CB_HAUPTSPANNUNGEN handler, this one unchecks beam, bar and rod whenever tensors
    ''' are checked. In every case with a stress box checked, it also makes sure a solid or plate is
    ''' selected and clears CB_TRANSFORM.
    ''' </summary>
    Private Sub CB_SPANNUNGSTENSOREN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_SPANNUNGSTENSOREN.CheckedChanged
        If RB_UserDefinition.Checked Then


            'SPTEN und  HSP
            If CB_SPANNUNGSTENSOREN.Checked = True And CB_HAUPTSPANNUNGEN.Checked = True Then
                CB_Solids.Enabled = True
                If RB_SPGR_RA.Checked Or RB_SPGR_MULTI.Checked Or CB_SPGR_MULTI.Checked Then
                    CB_PLATE.Enabled = False
                    CB_PLATE.Checked = False
                Else
                    CB_PLATE.Enabled = True
                End If
                CB_BEAM.Enabled = False
                CB_BEAM.Checked = False
                CB_BAR.Enabled = False
                CB_BAR.Checked = False
                CB_ROD.Enabled = False
                CB_ROD.Checked = False
                CB_SPGR.Enabled = True
                CB_TEMPERATUR.Enabled = True
                CB_SPGR_MULTI.Enabled = True
                CB_OBERFLINDEX.Enabled = True
                CB_OBERFLRAU.Enabled = True
                CB_NORMALENVEKTOR.Enabled = True
                CB_KNOTENKOORD.Enabled = True
                CB_CWELD.Enabled = False
                CB_Export.Enabled = True

                Dim r As Resources.ResourceManager = New Resources.ResourceManager("winLIFEexport.strings", GetType(Form1).Assembly)
                Me.GB_Spannungen.Text = r.GetString("txtSpannungen")

                ' Example: with solids and plates both unchecked and plates withheld by the SPGR
                ' test, CB_Solids becomes checked and GB_TRANS is disabled below.
                If Not CB_Solids.Checked And Not CB_PLATE.Checked Then
                    CB_Solids.Checked = True
                End If

                If CB_PLATE.Checked Then
                    GB_TRANS.Enabled = True
                Else
                    GB_TRANS.Enabled = False
                End If
                GB_METHODE.Enabled = True
                ' GB_EXTRAPOLATION is only switched off in this handler. With CB_NORMALENVEKTOR
                ' checked, it keeps its current state.
                If CB_NORMALENVEKTOR.Checked = False Then
                    GB_EXTRAPOLATION.Enabled = False
                End If
                ' If CB_TRANSFORM was checked, clearing it runs CB_TRANSFORM_CheckedChanged, which
                ' disables E_X, E_Y and E_Z.
                CB_TRANSFORM.Checked = False
            End If

            '2 - SPANNUNGSTENSOREN
            If CB_SPANNUNGSTENSOREN.Checked = True And CB_HAUPTSPANNUNGEN.Checked = False Then
                CB_Solids.Enabled = True
                If RB_SPGR_RA.Checked Or RB_SPGR_MULTI.Checked Or CB_SPGR_MULTI.Checked Then
                    CB_PLATE.Enabled = False
                    CB_PLATE.Checked = False
                Else
                    CB_PLATE.Enabled = True
                End If
                CB_BEAM.Enabled = False
                CB_BEAM.Checked = False
                CB_BAR.Enabled = False
                CB_BAR.Checked = False
                CB_ROD.Enabled = False
                CB_ROD.Checked = False
                CB_SPGR.Enabled = True
                CB_TEMPERATUR.Enabled = True
                CB_SPGR_MULTI.Enabled = True
                CB_OBERFLINDEX.Enabled = True
                CB_OBERFLRAU.Enabled = True
                CB_NORMALENVEKTOR.Enabled = True
                CB_KNOTENKOORD.Enabled = True
                CB_CWELD.Enabled = False
                CB_Export.Enabled = True
                If Not CB_Solids.Checked And Not CB_PLATE.Checked Then
                    CB_Solids.Checked = True
                End If

                If CB_PLATE.Checked Then
                    GB_TRANS.Enabled = True
                Else
                    GB_TRANS.Enabled = False
                End If
                GB_METHODE.Enabled = True
                If CB_NORMALENVEKTOR.Checked = False Then
                    GB_EXTRAPOLATION.Enabled = False
                End If
                CB_TRANSFORM.Checked = False
            End If

            'HSP und not SPTEN
            If CB_SPANNUNGSTENSOREN.Checked = False And CB_HAUPTSPANNUNGEN.Checked = True Then
                CB_Solids.Enabled = True
                ' Only the two radio buttons decide plates here. CB_SPGR_MULTI is not tested, and
                ' it is disabled a few lines below.
                If RB_SPGR_RA.Checked Or RB_SPGR_MULTI.Checked Then
                    CB_PLATE.Enabled = False
                    CB_PLATE.Checked = False
                Else
                    CB_PLATE.Enabled = True
                End If
                ' Beam, bar and rod become available, but each starts unchecked.
                CB_BEAM.Enabled = True
                CB_BEAM.Checked = False
                CB_BAR.Enabled = True
                CB_BAR.Checked = False
                CB_ROD.Enabled = True
                CB_ROD.Checked = False
                CB_SPGR.Enabled = True
                CB_TEMPERATUR.Enabled = True
                CB_SPGR_MULTI.Enabled = False
                CB_OBERFLINDEX.Enabled = False
                CB_OBERFLRAU.Enabled = True
                CB_NORMALENVEKTOR.Enabled = False
                CB_KNOTENKOORD.Enabled = False
                CB_CWELD.Enabled = False
                CB_Export.Enabled = True
                Dim r As Resources.ResourceManager = New Resources.ResourceManager("winLIFEexport.strings", GetType(Form1).Assembly)
                Me.GB_Spannungen.Text = r.GetString("txtSpannungen")

                If Not CB_Solids.Checked And Not CB_PLATE.Checked Then
                    CB_Solids.Checked = True
                End If

                If CB_PLATE.Checked Then
                    GB_TRANS.Enabled = True
                Else
                    GB_TRANS.Enabled = False
                End If
                GB_METHODE.Enabled = True
                If CB_NORMALENVEKTOR.Checked = False Then
                    GB_EXTRAPOLATION.Enabled = False
                End If
                CB_TRANSFORM.Checked = False
            End If


            ' Same cleanup as in the CB_HAUPTSPANNUNGEN handler when neither quantity is checked.
            If CB_HAUPTSPANNUNGEN.Checked = False And CB_SPANNUNGSTENSOREN.Checked = False Then
                CB_TEMPERATUR.Enabled = False
                CB_TEMPERATUR.Checked = False
                CB_SPGR_MULTI.Enabled = False
                CB_SPGR_MULTI.Checked = False
                CB_OBERFLINDEX.Enabled = False
                CB_OBERFLINDEX.Checked = False
                CB_OBERFLRAU.Enabled = False
                CB_OBERFLRAU.Checked = False
                CB_NORMALENVEKTOR.Enabled = False
                CB_NORMALENVEKTOR.Checked = False
                CB_KNOTENKOORD.Enabled = False
                CB_KNOTENKOORD.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only when the box becomes checked while RB_UserDefinition is checked; unchecking it
    ''' changes nothing here. The result location follows RB_HOTSPOT (plates, element results) or
    ''' RB_WELDET (node results with extrapolation). Otherwise solids stay allowed and extrapolation
    ''' is enabled.
    ''' </summary>
    Private Sub CB_NORMALENVEKTOR_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_NORMALENVEKTOR.CheckedChanged
        If RB_UserDefinition.Checked Then
            If CB_NORMALENVEKTOR.Checked = True Then


                If RB_HOTSPOT.Checked Then
                    CB_Solids.Enabled = False
                    CB_Solids.Checked = False
                    GB_EXTRAPOLATION.Enabled = False
                    ' CB_TRANSFORM is checked while the normal vector is on, so its handler leaves
                    ' E_X, E_Y and E_Z disabled.
                    CB_TRANSFORM.Checked = True
                    RB_Node.Enabled = False
                    RB_Element.Checked = True
                Else
                    If RB_WELDET.Checked Then
                        CB_TRANSFORM.Checked = True
                        GB_EXTRAPOLATION.Enabled = True
                        RB_Node.Checked = True
                        RB_Element.Enabled = False
                    Else
                        CB_Solids.Enabled = True
                        GB_EXTRAPOLATION.Enabled = True
                        CB_TRANSFORM.Checked = False
                    End If
                End If
                ' Plates are always offered when the normal vector is chosen, while beam, bar,
                ' rod, CB_SPGR and CB_CWELD are shut off.
                CB_PLATE.Enabled = True
                CB_BEAM.Enabled = False
                CB_BAR.Enabled = False
                CB_ROD.Enabled = False
                CB_SPGR.Enabled = False
                CB_SPGR.Checked = False
                CB_CWELD.Enabled = False
                GB_METHODE.Enabled = True
                CB_Export.Enabled = True
                ' Example: RB_HOTSPOT checked and no plate selected → solids were just unchecked
                ' and disabled, yet this test checks CB_Solids again.
                If Not CB_Solids.Checked And Not CB_PLATE.Checked Then
                    CB_Solids.Checked = True
                End If

                If CB_PLATE.Checked Then
                    GB_TRANS.Enabled = True
                Else
                    GB_TRANS.Enabled = False
                End If
                ' Matches CB_TRANSFORM_CheckedChanged's rule that these boxes are editable only
                ' without a normal vector. That handler does not run when only CB_NORMALENVEKTOR
                ' changes.
                E_X.Enabled = False
                E_Y.Enabled = False
                E_Z.Enabled = False

                If RB_UserDefinition.Checked = False Then
                    CB_HAUPTSPANNUNGEN.Enabled = False
                    CB_HAUPTSPANNUNGEN.Checked = False
                    CB_SPANNUNGSTENSOREN.Enabled = False
                    CB_SPANNUNGSTENSOREN.Checked = True
                    CB_KNOTENKOORD.Enabled = False
                    CB_KNOTENKOORD.Checked = False
                    CB_OBERFLINDEX.Enabled = False
                    CB_OBERFLINDEX.Checked = False
                    CB_NORMALENVEKTOR.Enabled = False
                    CB_NORMALENVEKTOR.Checked = True
                    CB_TEMPERATUR.Enabled = False
                    CB_TEMPERATUR.Checked = False
                    CB_SPGR_MULTI.Enabled = False
                    CB_SPGR_MULTI.Checked = False
                    CB_OBERFLRAU.Enabled = False
                    CB_OBERFLRAU.Checked = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Presets the E_midle and E_inside texts and disables E_Outside, which keeps its previous
    ''' text. The else branch runs when RB_linear loses its check and re-enables E_Outside.
    ''' </summary>
    Private Sub RB_linear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_linear.CheckedChanged
        If RB_linear.Checked Then
            E_Outside.Enabled = False
            E_midle.Text = "0,67"
            E_inside.Text = "1,67"
        Else
            E_Outside.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Fills all three boxes. Its else branch disables E_Outside when RB_extr loses its check, so
    ''' both handlers agree. Switching from RB_extr to RB_linear disables E_Outside twice, and
    ''' switching back enables it twice.
    ''' </summary>
    Private Sub RB_extr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_extr.CheckedChanged


        If RB_extr.Checked Then
            E_Outside.Enabled = True
            E_Outside.Text = "0,72"
            E_midle.Text = "2,24"
            E_inside.Text = "2,52"
        Else
            E_Outside.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Checked (node results): every element type and GB_METHODE are allowed first, then the
    ''' stress-box case narrows them. Unchecked (element results): only plates, which are checked,
    ''' with method and transformation off. Other handlers reach this by setting RB_Node.Checked, so
    ''' values they set before that assignment can be overwritten.
    ''' </summary>
    Private Sub RB_Node_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Node.CheckedChanged
        If RB_Node.Checked Then
            CB_Solids.Enabled = True
            CB_PLATE.Enabled = True
            CB_BEAM.Enabled = True
            CB_BAR.Enabled = True
            CB_ROD.Enabled = True
            CB_CWELD.Enabled = True
            GB_METHODE.Enabled = True

            'Fall 1 - Hauptspannungen
            If CB_HAUPTSPANNUNGEN.Checked = True And CB_SPANNUNGSTENSOREN.Checked = False Then
                ' With principal stresses only, all element types stay enabled, but transformation
                ' is switched off.
                GB_TRANS.Enabled = False
                CB_TRANSFORM.Checked = False
            End If

            '2 - SPANNUNGSTENSOREN
            If CB_HAUPTSPANNUNGEN.Checked = False And CB_SPANNUNGSTENSOREN.Checked = True Then
                ' With tensors only, solids are forced on and beam, bar and rod are cleared.
                ' CB_CWELD keeps the enabled state set at the top.
                CB_Solids.Enabled = True
                CB_Solids.Checked = True
                CB_BEAM.Enabled = False
                CB_BEAM.Checked = False
                CB_BAR.Enabled = False
                CB_BAR.Checked = False
                CB_ROD.Enabled = False
                CB_ROD.Checked = False
                ' These two tests together act as an if/else on CB_PLATE.
                If CB_PLATE.Checked Then
                    GB_TRANS.Enabled = True
                End If
                If Not CB_PLATE.Checked Then
                    GB_TRANS.Enabled = False
                End If
            End If


            'Fall 3 - SPANNUNGSTENSOREN und Hauptspannungen
            If CB_HAUPTSPANNUNGEN.Checked = True And CB_SPANNUNGSTENSOREN.Checked = True Then
                CB_Solids.Enabled = True
                CB_Solids.Checked = True
                CB_BEAM.Enabled = False
                CB_BEAM.Checked = False
                CB_BAR.Enabled = False
                CB_BAR.Checked = False
                CB_ROD.Enabled = False
                CB_ROD.Checked = False
                If CB_PLATE.Checked Then
                    GB_TRANS.Enabled = True
                End If
                If Not CB_PLATE.Checked Then
                    GB_TRANS.Enabled = False
                End If
                ' Only the combined case clears CB_TRANSFORM; the tensors-only case leaves it as
                ' it was.
                CB_TRANSFORM.Checked = False
            End If

        Else
            CB_Solids.Enabled = False
            CB_Solids.Checked = False
            CB_PLATE.Enabled = True
            ' Checking CB_PLATE runs CB_PLATE_CheckedChanged with RB_Node now unchecked. That
            ' disables GB_TRANS and clears CB_TRANSFORM unless RB_HOTSPOT and RB_Element are both
            ' checked. The assignment below disables GB_TRANS in either case.
            CB_PLATE.Checked = True
            CB_BEAM.Enabled = False
            CB_BEAM.Checked = False
            CB_BAR.Enabled = False
            CB_BAR.Checked = False
            CB_ROD.Enabled = False
            CB_ROD.Checked = False
            CB_CWELD.Enabled = False
            CB_CWELD.Checked = False
            GB_METHODE.Enabled = False
            GB_TRANS.Enabled = False
            CB_TRANSFORM.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' E_X, E_Y and E_Z are editable only when CB_TRANSFORM is checked and CB_NORMALENVEKTOR is
    ''' unchecked. Example: transform on with the normal vector on → all three are disabled.
    ''' </summary>
    Private Sub CB_TRANSFORM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_TRANSFORM.CheckedChanged
        If CB_TRANSFORM.Checked = True And CB_NORMALENVEKTOR.Checked = False Then
            E_X.Enabled = True
            E_Y.Enabled = True
            E_Z.Enabled = True
        Else
            E_X.Enabled = False
            E_Y.Enabled = False
            E_Z.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' GB_TRANS is usable for a checked plate with node results when RB_multi, RB_WELDET,
    ''' RB_HOTSPOT, RB_NONLIN or CB_SPANNUNGSTENSOREN is checked. Otherwise it is disabled and
    ''' CB_TRANSFORM is cleared, which also disables E_X, E_Y and E_Z through its handler.
    ''' </summary>
    Private Sub CB_PLATE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_PLATE.CheckedChanged
        'spannungen mit methode ?
        If CB_PLATE.Checked = True And (RB_multi.Checked Or RB_WELDET.Checked _
            Or RB_HOTSPOT.Checked Or RB_NONLIN.Checked Or CB_SPANNUNGSTENSOREN.Checked) And RB_Node.Checked = True Then
            GB_TRANS.Enabled = True
        Else
            GB_TRANS.Enabled = False
            CB_TRANSFORM.Checked = False
        End If

        ' Example: plate checked with RB_HOTSPOT and RB_Element checked → the first test fails and
        ' clears CB_TRANSFORM, and this test then re-enables GB_TRANS with transform left off.
        If CB_PLATE.Checked = True And RB_HOTSPOT.Checked = True And RB_Element.Checked Then
            GB_TRANS.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' E_GRUPPE is editable exactly while CB_Export is checked.
    ''' </summary>
    Private Sub CB_Export_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Export.CheckedChanged
        If CB_Export.Checked = True Then
            E_GRUPPE.Enabled = True
        Else
            E_GRUPPE.Enabled = False
        End If
    End Sub

#End Region

End Class
