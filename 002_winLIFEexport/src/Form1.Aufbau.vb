Imports System.Windows.Forms

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.B_Start = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.RB_UNI = New System.Windows.Forms.RadioButton()
        Me.CB_Solids = New System.Windows.Forms.CheckBox()
        Me.CB_PLATE = New System.Windows.Forms.CheckBox()
        Me.CB_ROD = New System.Windows.Forms.CheckBox()
        Me.CB_BEAM = New System.Windows.Forms.CheckBox()
        Me.CB_BAR = New System.Windows.Forms.CheckBox()
        Me.GB_Spannungen = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.RB_Element = New System.Windows.Forms.RadioButton()
        Me.RB_Node = New System.Windows.Forms.RadioButton()
        Me.CB_CWELD = New System.Windows.Forms.CheckBox()
        Me.GB_METHODE = New System.Windows.Forms.GroupBox()
        Me.RB_MAX = New System.Windows.Forms.RadioButton()
        Me.RB_AVERAGE = New System.Windows.Forms.RadioButton()
        Me.GB_LASTFALL = New System.Windows.Forms.GroupBox()
        Me.CB_QUICKCHECK = New System.Windows.Forms.CheckBox()
        Me.RB_UserDefinition = New System.Windows.Forms.RadioButton()
        Me.RB_HOTSPOT = New System.Windows.Forms.RadioButton()
        Me.RB_multi = New System.Windows.Forms.RadioButton()
        Me.RB_ENDURANCE = New System.Windows.Forms.RadioButton()
        Me.RB_WELDPOINT = New System.Windows.Forms.RadioButton()
        Me.RB_WELDET = New System.Windows.Forms.RadioButton()
        Me.RB_SPGR_MULTI = New System.Windows.Forms.RadioButton()
        Me.RB_SPGR_RA = New System.Windows.Forms.RadioButton()
        Me.RB_NONLIN = New System.Windows.Forms.RadioButton()
        Me.GB_EXPORTGROESSEN = New System.Windows.Forms.GroupBox()
        Me.CB_NORMALENVEKTOR = New System.Windows.Forms.CheckBox()
        Me.CB_TEMPERATUR = New System.Windows.Forms.CheckBox()
        Me.CB_SPGR_MULTI = New System.Windows.Forms.CheckBox()
        Me.CB_HAUPTSPANNUNGEN = New System.Windows.Forms.CheckBox()
        Me.CB_SPANNUNGSTENSOREN = New System.Windows.Forms.CheckBox()
        Me.CB_OBERFLRAU = New System.Windows.Forms.CheckBox()
        Me.CB_KNOTENKOORD = New System.Windows.Forms.CheckBox()
        Me.CB_OBERFLINDEX = New System.Windows.Forms.CheckBox()
        Me.B_ABBRECHEN = New System.Windows.Forms.Button()
        Me.PB_1 = New System.Windows.Forms.ProgressBar()
        Me.CB_Export = New System.Windows.Forms.CheckBox()
        Me.E_GRUPPE = New System.Windows.Forms.TextBox()
        Me.GB_OUTPUTSET = New System.Windows.Forms.GroupBox()
        Me.LB_OUTPUTSET = New System.Windows.Forms.ListBox()
        Me.tb_selection = New System.Windows.Forms.Button()
        Me.CB_SPGR = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GB_TRANS = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.E_Z = New System.Windows.Forms.TextBox()
        Me.E_Y = New System.Windows.Forms.TextBox()
        Me.E_X = New System.Windows.Forms.TextBox()
        Me.CB_TRANSFORM = New System.Windows.Forms.CheckBox()
        Me.GB_EXTRAPOLATION = New System.Windows.Forms.GroupBox()
        Me.E_Outside = New System.Windows.Forms.TextBox()
        Me.E_midle = New System.Windows.Forms.TextBox()
        Me.E_inside = New System.Windows.Forms.TextBox()
        Me.RB_extr = New System.Windows.Forms.RadioButton()
        Me.RB_linear = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GB_Spannungen.SuspendLayout()
        Me.GB_METHODE.SuspendLayout()
        Me.GB_LASTFALL.SuspendLayout()
        Me.GB_EXPORTGROESSEN.SuspendLayout()
        Me.GB_OUTPUTSET.SuspendLayout()
        Me.GB_TRANS.SuspendLayout()
        Me.GB_EXTRAPOLATION.SuspendLayout()
        Me.SuspendLayout()
        '
        'B_Start
        '
        resources.ApplyResources(Me.B_Start, "B_Start")
        Me.B_Start.Name = "B_Start"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "*.LST"
        resources.ApplyResources(Me.SaveFileDialog1, "SaveFileDialog1")
        '
        'RB_UNI
        '
        Me.RB_UNI.Checked = True
        resources.ApplyResources(Me.RB_UNI, "RB_UNI")
        Me.RB_UNI.Name = "RB_UNI"
        Me.RB_UNI.TabStop = True
        Me.RB_UNI.Tag = ""
        Me.ToolTip1.SetToolTip(Me.RB_UNI, resources.GetString("RB_UNI.ToolTip"))
        '
        'CB_Solids
        '
        Me.CB_Solids.Checked = True
        Me.CB_Solids.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.CB_Solids, "CB_Solids")
        Me.CB_Solids.Name = "CB_Solids"
        '
        'CB_PLATE
        '
        Me.CB_PLATE.Checked = True
        Me.CB_PLATE.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.CB_PLATE, "CB_PLATE")
        Me.CB_PLATE.Name = "CB_PLATE"
        '
        'CB_ROD
        '
        resources.ApplyResources(Me.CB_ROD, "CB_ROD")
        Me.CB_ROD.Name = "CB_ROD"
        '
        'CB_BEAM
        '
        resources.ApplyResources(Me.CB_BEAM, "CB_BEAM")
        Me.CB_BEAM.Name = "CB_BEAM"
        '
        'CB_BAR
        '
        resources.ApplyResources(Me.CB_BAR, "CB_BAR")
        Me.CB_BAR.Name = "CB_BAR"
        '
        'GB_Spannungen
        '
        Me.GB_Spannungen.Controls.Add(Me.Label9)
        Me.GB_Spannungen.Controls.Add(Me.Label8)
        Me.GB_Spannungen.Controls.Add(Me.RB_Element)
        Me.GB_Spannungen.Controls.Add(Me.RB_Node)
        Me.GB_Spannungen.Controls.Add(Me.CB_CWELD)
        Me.GB_Spannungen.Controls.Add(Me.CB_Solids)
        Me.GB_Spannungen.Controls.Add(Me.CB_PLATE)
        Me.GB_Spannungen.Controls.Add(Me.CB_ROD)
        Me.GB_Spannungen.Controls.Add(Me.CB_BEAM)
        Me.GB_Spannungen.Controls.Add(Me.CB_BAR)
        resources.ApplyResources(Me.GB_Spannungen, "GB_Spannungen")
        Me.GB_Spannungen.Name = "GB_Spannungen"
        Me.GB_Spannungen.TabStop = False
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'RB_Element
        '
        resources.ApplyResources(Me.RB_Element, "RB_Element")
        Me.RB_Element.Name = "RB_Element"
        '
        'RB_Node
        '
        Me.RB_Node.Checked = True
        resources.ApplyResources(Me.RB_Node, "RB_Node")
        Me.RB_Node.Name = "RB_Node"
        Me.RB_Node.TabStop = True
        '
        'CB_CWELD
        '
        resources.ApplyResources(Me.CB_CWELD, "CB_CWELD")
        Me.CB_CWELD.Name = "CB_CWELD"
        '
        'GB_METHODE
        '
        Me.GB_METHODE.Controls.Add(Me.RB_MAX)
        Me.GB_METHODE.Controls.Add(Me.RB_AVERAGE)
        resources.ApplyResources(Me.GB_METHODE, "GB_METHODE")
        Me.GB_METHODE.Name = "GB_METHODE"
        Me.GB_METHODE.TabStop = False
        '
        'RB_MAX
        '
        resources.ApplyResources(Me.RB_MAX, "RB_MAX")
        Me.RB_MAX.Name = "RB_MAX"
        '
        'RB_AVERAGE
        '
        Me.RB_AVERAGE.Checked = True
        resources.ApplyResources(Me.RB_AVERAGE, "RB_AVERAGE")
        Me.RB_AVERAGE.Name = "RB_AVERAGE"
        Me.RB_AVERAGE.TabStop = True
        '
        'GB_LASTFALL
        '
        Me.GB_LASTFALL.Controls.Add(Me.CB_QUICKCHECK)
        Me.GB_LASTFALL.Controls.Add(Me.RB_UserDefinition)
        Me.GB_LASTFALL.Controls.Add(Me.RB_HOTSPOT)
        Me.GB_LASTFALL.Controls.Add(Me.RB_multi)
        Me.GB_LASTFALL.Controls.Add(Me.RB_ENDURANCE)
        Me.GB_LASTFALL.Controls.Add(Me.RB_WELDPOINT)
        Me.GB_LASTFALL.Controls.Add(Me.RB_WELDET)
        Me.GB_LASTFALL.Controls.Add(Me.RB_UNI)
        Me.GB_LASTFALL.Controls.Add(Me.RB_SPGR_MULTI)
        Me.GB_LASTFALL.Controls.Add(Me.RB_SPGR_RA)
        Me.GB_LASTFALL.Controls.Add(Me.RB_NONLIN)
        Me.GB_LASTFALL.Controls.Add(Me.GB_EXPORTGROESSEN)
        resources.ApplyResources(Me.GB_LASTFALL, "GB_LASTFALL")
        Me.GB_LASTFALL.Name = "GB_LASTFALL"
        Me.GB_LASTFALL.TabStop = False
        '
        'CB_QUICKCHECK
        '
        resources.ApplyResources(Me.CB_QUICKCHECK, "CB_QUICKCHECK")
        Me.CB_QUICKCHECK.Name = "CB_QUICKCHECK"
        Me.ToolTip1.SetToolTip(Me.CB_QUICKCHECK, resources.GetString("CB_QUICKCHECK.ToolTip"))
        '
        'RB_UserDefinition
        '
        resources.ApplyResources(Me.RB_UserDefinition, "RB_UserDefinition")
        Me.RB_UserDefinition.Name = "RB_UserDefinition"
        Me.ToolTip1.SetToolTip(Me.RB_UserDefinition, resources.GetString("RB_UserDefinition.ToolTip"))
        '
        'RB_HOTSPOT
        '
        resources.ApplyResources(Me.RB_HOTSPOT, "RB_HOTSPOT")
        Me.RB_HOTSPOT.Name = "RB_HOTSPOT"
        Me.ToolTip1.SetToolTip(Me.RB_HOTSPOT, resources.GetString("RB_HOTSPOT.ToolTip"))
        '
        'RB_multi
        '
        resources.ApplyResources(Me.RB_multi, "RB_multi")
        Me.RB_multi.Name = "RB_multi"
        Me.ToolTip1.SetToolTip(Me.RB_multi, resources.GetString("RB_multi.ToolTip"))
        '
        'RB_ENDURANCE
        '
        resources.ApplyResources(Me.RB_ENDURANCE, "RB_ENDURANCE")
        Me.RB_ENDURANCE.Name = "RB_ENDURANCE"
        '
        'RB_WELDPOINT
        '
        resources.ApplyResources(Me.RB_WELDPOINT, "RB_WELDPOINT")
        Me.RB_WELDPOINT.Name = "RB_WELDPOINT"
        '
        'RB_WELDET
        '
        resources.ApplyResources(Me.RB_WELDET, "RB_WELDET")
        Me.RB_WELDET.Name = "RB_WELDET"
        Me.ToolTip1.SetToolTip(Me.RB_WELDET, resources.GetString("RB_WELDET.ToolTip"))
        '
        'RB_SPGR_MULTI
        '
        resources.ApplyResources(Me.RB_SPGR_MULTI, "RB_SPGR_MULTI")
        Me.RB_SPGR_MULTI.Name = "RB_SPGR_MULTI"
        Me.ToolTip1.SetToolTip(Me.RB_SPGR_MULTI, resources.GetString("RB_SPGR_MULTI.ToolTip"))
        '
        'RB_SPGR_RA
        '
        resources.ApplyResources(Me.RB_SPGR_RA, "RB_SPGR_RA")
        Me.RB_SPGR_RA.Name = "RB_SPGR_RA"
        Me.ToolTip1.SetToolTip(Me.RB_SPGR_RA, resources.GetString("RB_SPGR_RA.ToolTip"))
        '
        'RB_NONLIN
        '
        resources.ApplyResources(Me.RB_NONLIN, "RB_NONLIN")
        Me.RB_NONLIN.Name = "RB_NONLIN"
        Me.ToolTip1.SetToolTip(Me.RB_NONLIN, resources.GetString("RB_NONLIN.ToolTip"))
        '
        'GB_EXPORTGROESSEN
        '
        Me.GB_EXPORTGROESSEN.Controls.Add(Me.CB_NORMALENVEKTOR)
        Me.GB_EXPORTGROESSEN.Controls.Add(Me.CB_TEMPERATUR)
        Me.GB_EXPORTGROESSEN.Controls.Add(Me.CB_SPGR_MULTI)
        Me.GB_EXPORTGROESSEN.Controls.Add(Me.CB_HAUPTSPANNUNGEN)
        Me.GB_EXPORTGROESSEN.Controls.Add(Me.CB_SPANNUNGSTENSOREN)
        Me.GB_EXPORTGROESSEN.Controls.Add(Me.CB_OBERFLRAU)
        Me.GB_EXPORTGROESSEN.Controls.Add(Me.CB_KNOTENKOORD)
        Me.GB_EXPORTGROESSEN.Controls.Add(Me.CB_OBERFLINDEX)
        resources.ApplyResources(Me.GB_EXPORTGROESSEN, "GB_EXPORTGROESSEN")
        Me.GB_EXPORTGROESSEN.Name = "GB_EXPORTGROESSEN"
        Me.GB_EXPORTGROESSEN.TabStop = False
        '
        'CB_NORMALENVEKTOR
        '
        resources.ApplyResources(Me.CB_NORMALENVEKTOR, "CB_NORMALENVEKTOR")
        Me.CB_NORMALENVEKTOR.Name = "CB_NORMALENVEKTOR"
        '
        'CB_TEMPERATUR
        '
        resources.ApplyResources(Me.CB_TEMPERATUR, "CB_TEMPERATUR")
        Me.CB_TEMPERATUR.Name = "CB_TEMPERATUR"
        '
        'CB_SPGR_MULTI
        '
        resources.ApplyResources(Me.CB_SPGR_MULTI, "CB_SPGR_MULTI")
        Me.CB_SPGR_MULTI.Name = "CB_SPGR_MULTI"
        '
        'CB_HAUPTSPANNUNGEN
        '
        resources.ApplyResources(Me.CB_HAUPTSPANNUNGEN, "CB_HAUPTSPANNUNGEN")
        Me.CB_HAUPTSPANNUNGEN.Name = "CB_HAUPTSPANNUNGEN"
        '
        'CB_SPANNUNGSTENSOREN
        '
        resources.ApplyResources(Me.CB_SPANNUNGSTENSOREN, "CB_SPANNUNGSTENSOREN")
        Me.CB_SPANNUNGSTENSOREN.Name = "CB_SPANNUNGSTENSOREN"
        '
        'CB_OBERFLRAU
        '
        resources.ApplyResources(Me.CB_OBERFLRAU, "CB_OBERFLRAU")
        Me.CB_OBERFLRAU.Name = "CB_OBERFLRAU"
        '
        'CB_KNOTENKOORD
        '
        resources.ApplyResources(Me.CB_KNOTENKOORD, "CB_KNOTENKOORD")
        Me.CB_KNOTENKOORD.Name = "CB_KNOTENKOORD"
        '
        'CB_OBERFLINDEX
        '
        resources.ApplyResources(Me.CB_OBERFLINDEX, "CB_OBERFLINDEX")
        Me.CB_OBERFLINDEX.Name = "CB_OBERFLINDEX"
        '
        'B_ABBRECHEN
        '
        resources.ApplyResources(Me.B_ABBRECHEN, "B_ABBRECHEN")
        Me.B_ABBRECHEN.Name = "B_ABBRECHEN"
        '
        'PB_1
        '
        resources.ApplyResources(Me.PB_1, "PB_1")
        Me.PB_1.Name = "PB_1"
        '
        'CB_Export
        '
        resources.ApplyResources(Me.CB_Export, "CB_Export")
        Me.CB_Export.Name = "CB_Export"
        '
        'E_GRUPPE
        '
        resources.ApplyResources(Me.E_GRUPPE, "E_GRUPPE")
        Me.E_GRUPPE.Name = "E_GRUPPE"
        '
        'GB_OUTPUTSET
        '
        Me.GB_OUTPUTSET.Controls.Add(Me.LB_OUTPUTSET)
        resources.ApplyResources(Me.GB_OUTPUTSET, "GB_OUTPUTSET")
        Me.GB_OUTPUTSET.Name = "GB_OUTPUTSET"
        Me.GB_OUTPUTSET.TabStop = False
        '
        'LB_OUTPUTSET
        '
        Me.LB_OUTPUTSET.FormattingEnabled = True
        resources.ApplyResources(Me.LB_OUTPUTSET, "LB_OUTPUTSET")
        Me.LB_OUTPUTSET.Name = "LB_OUTPUTSET"
        Me.LB_OUTPUTSET.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'tb_selection
        '
        resources.ApplyResources(Me.tb_selection, "tb_selection")
        Me.tb_selection.Name = "tb_selection"
        '
        'CB_SPGR
        '
        resources.ApplyResources(Me.CB_SPGR, "CB_SPGR")
        Me.CB_SPGR.Name = "CB_SPGR"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        '
        'GB_TRANS
        '
        Me.GB_TRANS.Controls.Add(Me.Label4)
        Me.GB_TRANS.Controls.Add(Me.Label3)
        Me.GB_TRANS.Controls.Add(Me.Label2)
        Me.GB_TRANS.Controls.Add(Me.Label1)
        Me.GB_TRANS.Controls.Add(Me.E_Z)
        Me.GB_TRANS.Controls.Add(Me.E_Y)
        Me.GB_TRANS.Controls.Add(Me.E_X)
        Me.GB_TRANS.Controls.Add(Me.CB_TRANSFORM)
        resources.ApplyResources(Me.GB_TRANS, "GB_TRANS")
        Me.GB_TRANS.Name = "GB_TRANS"
        Me.GB_TRANS.TabStop = False
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'E_Z
        '
        resources.ApplyResources(Me.E_Z, "E_Z")
        Me.E_Z.Name = "E_Z"
        '
        'E_Y
        '
        resources.ApplyResources(Me.E_Y, "E_Y")
        Me.E_Y.Name = "E_Y"
        '
        'E_X
        '
        resources.ApplyResources(Me.E_X, "E_X")
        Me.E_X.Name = "E_X"
        '
        'CB_TRANSFORM
        '
        resources.ApplyResources(Me.CB_TRANSFORM, "CB_TRANSFORM")
        Me.CB_TRANSFORM.Name = "CB_TRANSFORM"
        '
        'GB_EXTRAPOLATION
        '
        Me.GB_EXTRAPOLATION.Controls.Add(Me.E_Outside)
        Me.GB_EXTRAPOLATION.Controls.Add(Me.E_midle)
        Me.GB_EXTRAPOLATION.Controls.Add(Me.E_inside)
        Me.GB_EXTRAPOLATION.Controls.Add(Me.RB_extr)
        Me.GB_EXTRAPOLATION.Controls.Add(Me.RB_linear)
        Me.GB_EXTRAPOLATION.Controls.Add(Me.Label5)
        Me.GB_EXTRAPOLATION.Controls.Add(Me.Label6)
        Me.GB_EXTRAPOLATION.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.GB_EXTRAPOLATION, "GB_EXTRAPOLATION")
        Me.GB_EXTRAPOLATION.Name = "GB_EXTRAPOLATION"
        Me.GB_EXTRAPOLATION.TabStop = False
        '
        'E_Outside
        '
        resources.ApplyResources(Me.E_Outside, "E_Outside")
        Me.E_Outside.Name = "E_Outside"
        '
        'E_midle
        '
        resources.ApplyResources(Me.E_midle, "E_midle")
        Me.E_midle.Name = "E_midle"
        '
        'E_inside
        '
        resources.ApplyResources(Me.E_inside, "E_inside")
        Me.E_inside.Name = "E_inside"
        '
        'RB_extr
        '
        resources.ApplyResources(Me.RB_extr, "RB_extr")
        Me.RB_extr.Name = "RB_extr"
        '
        'RB_linear
        '
        Me.RB_linear.Checked = True
        resources.ApplyResources(Me.RB_linear, "RB_linear")
        Me.RB_linear.Name = "RB_linear"
        Me.RB_linear.TabStop = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 8000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'Form1
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.B_ABBRECHEN)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.tb_selection)
        Me.Controls.Add(Me.E_GRUPPE)
        Me.Controls.Add(Me.CB_Export)
        Me.Controls.Add(Me.B_Start)
        Me.Controls.Add(Me.CB_SPGR)
        Me.Controls.Add(Me.GB_EXTRAPOLATION)
        Me.Controls.Add(Me.PB_1)
        Me.Controls.Add(Me.GB_LASTFALL)
        Me.Controls.Add(Me.GB_Spannungen)
        Me.Controls.Add(Me.GB_METHODE)
        Me.Controls.Add(Me.GB_OUTPUTSET)
        Me.Controls.Add(Me.GB_TRANS)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.TopMost = True
        Me.GB_Spannungen.ResumeLayout(False)
        Me.GB_Spannungen.PerformLayout()
        Me.GB_METHODE.ResumeLayout(False)
        Me.GB_LASTFALL.ResumeLayout(False)
        Me.GB_EXPORTGROESSEN.ResumeLayout(False)
        Me.GB_OUTPUTSET.ResumeLayout(False)
        Me.GB_TRANS.ResumeLayout(False)
        Me.GB_TRANS.PerformLayout()
        Me.GB_EXTRAPOLATION.ResumeLayout(False)
        Me.GB_EXTRAPOLATION.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ''' <summary>
    ''' Switches from the load-case page to the options page by hiding GB_LASTFALL and this button
    ''' and showing the stress, method, group, transform and extrapolation controls. CB_SPGR stays
    ''' hidden both here and on the output-set page.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        GB_LASTFALL.Visible = False
        GB_Spannungen.Visible = True
        GB_METHODE.Visible = True
        B_Start.Visible = True
        CB_Export.Visible = True
        E_GRUPPE.Visible = True
        GB_TRANS.Visible = True
        GB_EXTRAPOLATION.Visible = True
        Me.CB_SPGR.Visible = False
        Me.Button1.Visible = False
    End Sub

    ''' <summary>
    ''' Reads the output-set titles and rejects a model without sets. For the RB_multi plate
    ''' transform it also rejects a reference point at the origin, then asks for the target file.
    ''' Only an OK from the dialog fills LB_OUTPUTSET and switches to the output-set page, where
    ''' tb_selection starts the export and reads the chosen path from SaveFileDialog1.FileName.
    ''' </summary>
    Private Sub B_Start_Click(sender As Object, e As EventArgs) Handles B_Start.Click
        Dim rm As New System.Resources.ResourceManager("winLIFEexport.strings", GetType(Form1).Assembly)

        '*** Output-Sets werden abgespeichert in LB_OUTPUTSET ***
        '*** --------------------------------------------------***
        outset = femap.feOutputSet

        Dim rc, OutsetID, NumOutsets As Integer

        ' These are declared as Object so GetTitleList can return its arrays through them; they
        ' are indexed from 0 below.
        Dim OutsetIDs, OutsetTitles As Object

        Dim MinID As Integer = 0
        Dim MaxID As Integer = 0

        rc = outset.GetTitleList(MinID, MaxID, NumOutsets, OutsetIDs, OutsetTitles) ' Einlesen aller Outputsets in DB
        ' The list is cleared before the checks, so a failed check or a cancelled file dialog
        ' leaves no sets from an earlier run.
        LB_OUTPUTSET.Items.Clear()

        ' The loop below uses NumOutsets as the number of entries in OutsetIDs and OutsetTitles, so
        ' a value below 1 means there are no output sets to list. The dialog stops here, before any
        ' file is requested.
        If NumOutsets < 1 Then
            MsgBox(rm.GetString("txtkeinOutput"), MsgBoxStyle.Exclamation, rm.GetString("txtfehler"))
            Exit Sub
        End If


        ' Einlesen des Bezugspunkts
        Dim dblBezugX, dblBezugY, dblBezugZ As Double

        ' The reference point is read and checked only when multiaxial, plates and transform are
        ' all ticked.
        If RB_multi.Checked = True And CB_PLATE.Checked = True And CB_TRANSFORM.Checked = True Then
            ' Val reads only the leading number and gives 0 for empty or non-numeric text. So
            ' "12.5mm" becomes 12.5 and "1,5" becomes 1, and three empty fields fail the origin
            ' check below.
            dblBezugX = Val(E_X.Text)
            dblBezugY = Val(E_Y.Text)
            dblBezugZ = Val(E_Z.Text)
            ' Plattenmittelebene und Bezugspunkt dürfen nicht zusammenfallen
            If Math.Abs(dblBezugX) < 0.001 And Math.Abs(dblBezugY) < 0.001 And Math.Abs(dblBezugZ) < 0.001 Then
                ' This is reached only when every coordinate is below 0.001 in magnitude, for
                ' example (0.0005, 0, -0.0002); one coordinate of 0.002 is enough to pass. Leaving
                ' here keeps the options page open without asking for a file.
                MsgBox(rm.GetString("txtktrans"), MsgBoxStyle.Exclamation, rm.GetString("txtfehler"))
                Exit Sub
            End If
        End If

        ' On cancel, the option groups stay visible and the list stays empty, so the user can
        ' adjust the options and start again.
        If Me.SaveFileDialog1.ShowDialog = DialogResult.OK Then
            For OutsetID = 1 To NumOutsets
                ' OutsetIDs and OutsetTitles are zero-based, so set numbers 1 to NumOutsets map to
                ' indices 0 to NumOutsets-1.
                LB_OUTPUTSET.Items.Add(OutsetIDs(OutsetID - 1) & "     " & OutsetTitles(OutsetID - 1))
            Next OutsetID
            ' From here the load-case and option groups are hidden, so the export reads the
            ' settings exactly as they were when Start was pressed.
            GB_OUTPUTSET.Visible = True
            LB_OUTPUTSET.Visible = True
            GB_LASTFALL.Visible = False
            GB_Spannungen.Visible = False
            GB_METHODE.Visible = False
            B_Start.Visible = False
            CB_Export.Visible = False
            E_GRUPPE.Visible = False
            GB_TRANS.Visible = False
            GB_EXTRAPOLATION.Visible = False
            Me.CB_SPGR.Visible = False

        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when the button is unchecked, so only the newly checked load case
    ''' applies its preset. The export quantities are fixed and their group is disabled.
    ''' </summary>
    Private Sub RB_UNI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_UNI.CheckedChanged
        ' Principal stresses are the only export quantity. Every element type except CB_CWELD may
        ' be ticked, and nodal output becomes the preselected choice.
        If RB_UNI.Checked Then
            GB_EXPORTGROESSEN.Enabled = False
            CB_HAUPTSPANNUNGEN.Checked = True
            CB_SPANNUNGSTENSOREN.Checked = False
            CB_NORMALENVEKTOR.Checked = False
            CB_KNOTENKOORD.Checked = False
            CB_TEMPERATUR.Checked = False
            CB_OBERFLINDEX.Checked = False
            CB_SPGR_MULTI.Checked = False
            CB_OBERFLRAU.Checked = False
            CB_Solids.Enabled = True
            CB_Solids.Checked = True
            CB_PLATE.Enabled = True
            CB_BEAM.Enabled = True
            CB_BAR.Enabled = True
            CB_ROD.Enabled = True
            CB_CWELD.Enabled = False
            ' A disabled GB_TRANS also makes E_X report Enabled = False, which Exportieren tests
            ' before flipping plate normals toward the reference point.
            GB_TRANS.Enabled = False
            GB_METHODE.Enabled = True
            ' Exportieren runs the extrapolation step only while GB_EXTRAPOLATION is enabled, so
            ' this switches that step off for this load case.
            GB_EXTRAPOLATION.Enabled = False
            CB_SPGR.Enabled = True
            CB_Export.Enabled = True
            RB_Node.Enabled = True
            RB_Node.Checked = True
            RB_Element.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The RB_multi preset exports the six stress-tensor components and limits the selectable
    ''' element types to solids and plates. GB_TRANS becomes available only while plates are ticked
    ''' and element output is not chosen.
    ''' </summary>
    Private Sub RB_multi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_multi.CheckedChanged
        If RB_multi.Checked Then
            GB_EXPORTGROESSEN.Enabled = False
            CB_HAUPTSPANNUNGEN.Checked = False
            CB_SPANNUNGSTENSOREN.Checked = True
            CB_NORMALENVEKTOR.Checked = False
            CB_KNOTENKOORD.Checked = False
            CB_TEMPERATUR.Checked = False
            CB_OBERFLINDEX.Checked = False
            CB_SPGR_MULTI.Checked = False
            CB_OBERFLRAU.Checked = False
            CB_Solids.Enabled = True
            CB_Solids.Checked = True
            CB_PLATE.Enabled = True
            CB_BEAM.Enabled = False
            CB_BAR.Enabled = False
            CB_ROD.Enabled = False
            CB_SPGR.Enabled = True
            CB_CWELD.Enabled = False
            CB_Export.Enabled = True
            RB_Node.Enabled = True
            RB_Node.Checked = True
            RB_Element.Enabled = True
            If CB_Solids.Checked = False And CB_PLATE.Checked = False Then
                CB_Solids.Checked = True
            End If
            ' Setting RB_Node unchecks RB_Element in the same group, so only the plate tick
            ' decides here.
            If CB_PLATE.Checked = True And RB_Element.Checked = False Then
                GB_TRANS.Enabled = True
            Else
                GB_TRANS.Enabled = False
            End If
            GB_METHODE.Enabled = True
            GB_EXTRAPOLATION.Enabled = False
            ' The transform box is cleared on every switch, so the reference-point check runs only
            ' if the user ticks it again.
            CB_TRANSFORM.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' This matches the RB_multi preset, except that the gradient box is disabled and cleared and
    ''' element output is disabled, so this case always exports at nodes.
    ''' </summary>
    Private Sub RB_NONLIN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_NONLIN.CheckedChanged
        If RB_NONLIN.Checked Then
            GB_EXPORTGROESSEN.Enabled = False
            CB_HAUPTSPANNUNGEN.Checked = False
            CB_SPANNUNGSTENSOREN.Checked = True
            CB_NORMALENVEKTOR.Checked = False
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
            CB_CWELD.Enabled = False
            CB_SPGR.Enabled = False
            ' Clearing as well as disabling CB_SPGR keeps a hidden tick from carrying into the
            ' export.
            CB_SPGR.Checked = False
            CB_Export.Enabled = True
            ' With RB_Element disabled and RB_Node checked, Exportieren builds its group lookup
            ' from node groups.
            RB_Element.Enabled = False
            RB_Node.Enabled = True
            RB_Node.Checked = True
            ' This case does not force solids on, so this keeps at least one of solids or plates
            ' selected.
            If CB_Solids.Checked = False And CB_PLATE.Checked = False Then
                CB_Solids.Checked = True
            End If
            ' Unlike RB_multi, the element/node choice is not tested here, because RB_Element
            ' cannot be chosen in this case.
            If CB_PLATE.Checked = True Then
                GB_TRANS.Enabled = True
            Else
                GB_TRANS.Enabled = False
            End If
            GB_METHODE.Enabled = True
            GB_EXTRAPOLATION.Enabled = False
            ' Clearing the transform box also stops Exportieren from rotating plate tensors, which
            ' it does whenever CB_TRANSFORM is ticked.
            CB_TRANSFORM.Checked = False
        End If
    End Sub

End Class
