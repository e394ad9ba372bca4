Option Strict Off
Option Explicit On 
Public Class Form1
	
	Dim femap As Object
	Dim outset As Object
	
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	
	''' <summary>
	''' Builds one group per pair of picked-surface curves that share entities, numbered upward from
	''' the E_ID value, then a summary group, and reports the count.
	''' </summary>
	Private Sub B_start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_start.Click
		
		Dim nodeset As Object
		Dim nodeids() As Integer
		
		Dim no As Integer
		Dim count As Integer
		Dim ok As Integer
		Dim setnod As Object
		Dim setel As Object
		Dim setout As Object
		
		nodeset = femap.feNode
		setnod = femap.feSet
		setel = femap.feSet
		setout = femap.feSet
		
		Dim setout2 As Object
		Dim lrules As Object
		Dim linesets As Object
		
		setout2 = femap.feSet
		lrules = femap.feSet
		linesets = femap.feSet
		
		Dim eset As Object
		Dim erules As Object
		Dim elems As Object
		Dim enodes As Object
		Dim groupset As Object
		Dim groupids As Object
		
		eset = femap.feSet
		erules = femap.feSet
		elems = femap.feSet
		enodes = femap.feSet
		groupset = femap.feSet
		groupids = femap.feSet
		
		Dim el As Object
		Dim elem As Object
		Dim plinesID As Object
		
		elem = femap.feElem
		plinesID = femap.feSet
		el = femap.feGroup
		
		E_ID.Enabled = False
		E_TITLE.Enabled = False
		
		Dim rm As New _
		System.Resources.ResourceManager("nahtgruppe.strings", GetType(Form1).Assembly)
		
		' Every path below reaches feAppUnLock; keep any early exit from skipping it.
		femap.feAppLock()
		
		Dim eid As Integer
		Dim eset_alt As Object
		
		eid = -1
		eset_alt = femap.feSet
		
		Dim id As Integer
		Dim value As String
		Dim msg As String
		Dim seltype As Integer
		Dim sel_count As Integer
		value = rm.GetString("txtEwaehlen")
		seltype = 8
		eid = eset_alt.Select(seltype, True, value)
		
		
		sel_count = eset_alt.Count
		
		' ReDim gives indices 0 to sel_count, so the fill loop's count entries always fit; 3 picks
		' give slots 0 to 3.
		ReDim nodeids(sel_count)
		
		count = 0
		id = eset_alt.first
		Do While id <> 0
			nodeids(count) = id
			count = count + 1
			id = eset_alt.Next
		Loop
		
		Dim rules As Object
		rules = femap.feSet
		ok = rules.AddRule(17, 33)
		ok = rules.AddRule(18, 33)
		
		Dim lfaceset As Object
		lfaceset = femap.feSet
		
		Dim n As Integer
		For n = 0 To sel_count - 1
			no = nodeids(n)
			ok = lfaceset.AddRule(no, 21)
		Next n
		
		Dim faces As Object
		faces = femap.feSet
		ok = faces.AddSetRule(lfaceset.ID, 31)
		Dim lines As Object
		lines = femap.feSet
		ok = lines.AddCommon(rules.ID, faces.ID)
		
		ok = lines.Count
		count = 0
		If lines.Count > 0 Then
			Dim ln As Long
			ln = lines.First
			ok = plinesID.AddSet(lines.ID)
			Dim LineNummer As Integer
			
			' Val yields 0 for empty or non-numeric text.
			LineNummer = Val(E_ID.Text)
			Do While ln > 0
				ok = plinesID.Remove(ln)
				ok = plinesID.Reset
				
				Dim lf As Long
				lf = plinesID.First
				Do While lf > 0
					
					' The Add calls below add onto what the sets already hold, so each pair starts
					' from empty.
					ok = setout.Clear
					ok = setout2.Clear
					ok = linesets.Clear
					ok = setnod.Clear
					ok = setel.Clear
					ok = lrules.Clear
					ok = eset.Clear
					ok = erules.Clear
					ok = elems.Clear
					ok = enodes.Clear
					
					ok = setnod.AddRule(ln, 23)
					ok = setel.AddRule(lf, 23)
					
					ok = setout.AddSetRule(setnod.ID, 20)
					ok = setout2.AddSetRule(setel.ID, 20)
					
					ok = linesets.AddCommon(setout.ID, setout2.ID)
					
					If linesets.Count > 0 Then
						ok = eset.AddSetRule(linesets.ID, 25)
						
						ok = enodes.AddSet(setnod.ID)
						ok = enodes.AddSet(setel.ID)
						
						ok = erules.AddCommon(eset.ID, enodes.ID)
						ok = elems.AddCommon(erules.ID, lfaceset.ID)
						
						ok = groupset.Clear
						ok = groupset.AddSet(elems.ID)
						
						If groupset.Count > 0 Then
							' el is one group object reused for every Put; without clearing, each
							' group would carry the previous one's contents.
							ok = el.RangeDeleteAll(21)
							ok = el.RangeDeleteAll(17)
							' Str puts a space before non-negative numbers: title "Seam", ln 5, lf
							' 12 give "Seam 5 - 12".
							el.title = E_TITLE.Text & Str(ln) & " -" & Str(lf)
							el.SetAdd(8, elems.ID)
							ok = groupids.Add(LineNummer)
							
							ok = el.NextEmptyID
							ok = el.Put(LineNummer)
							LineNummer = LineNummer + 1
						End If
						
					End If
					
					lf = plinesID.Next
					
				Loop
				
				ln = lines.Next
			Loop
			If groupids.Count > 0 Then
				
				ok = el.RangeDeleteAll(21)
				ok = el.RangeDeleteAll(17)
				
				el.title = E_TITLE.Text & "_summary"
				
				Dim lfaces As Long
				
				For lfaces = Val(E_ID.Text) To Val(E_ID.Text) + groupids.Count - 1
					ok = setnod.Clear
					ok = setout.Clear
					
					ok = setnod.AddGroup(8, lfaces)
					
					ok = el.SetAdd(8, setnod.ID)
					
				Next lfaces
				ok = el.Put(LineNummer)
				
				' The count includes the summary group; it stays 0 when nothing is made, which
				' raises the message severity.
				count = groupids.Count + 1
			End If
			
		End If
		
		femap.feAppUnLock()
		
		Dim severity As Integer
		severity = 0
		
		If count = 0 Then
			severity = 3
		End If
		
		
		msg = count & rm.GetString("txtgruppe")
		femap.feAppMessage(severity, msg)
		
		
		femap.feViewRegenerate(0)
		
		Me.Close()
		
	End Sub
	
	
	
	
	Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' GetObject fails when no model is open; the error is read from Err instead of being
		' thrown.
		On Error Resume Next
		femap = GetObject(, "femap.model")
		
		If Err.Number <> 0 Then
			Dim rm As New _
			System.Resources.ResourceManager("nahtgruppe.strings", GetType(Form1).Assembly)
			
			MsgBox(rm.GetString("txtfemap"), MsgBoxStyle.Exclamation, rm.GetString("txtfehler"))
			Err.Clear()
			System.Windows.Forms.Application.Exit()
		Else
		End If
	End Sub
	
	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		Me.Close()
	End Sub
	
	Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
		
	End Sub
End Class
