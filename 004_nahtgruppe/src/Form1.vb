' Attaches to a running FEMAP model when the form loads and, on the start button, turns a
' user-picked element selection into element groups. Property IDs that match the two fixed rules
' and are used by the picked elements are walked pairwise. For each pair whose elements share
' nodes, the picked elements on those shared nodes become one group. Groups get consecutive IDs
' starting from E_ID, a summary group combining them takes the next ID, and a message reports how
' many were written. The femap object set in the load handler is used by every later call.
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
	''' Builds one element group per pair of plate properties of the picked elements that meet at a
	''' seam (share nodes), numbered upward from the E_ID value, then a summary group, and reports
	''' the count.
	''' </summary>
	Private Sub B_start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_start.Click
		
		Dim elemids() As Integer
		
		Dim no As Integer
		Dim count As Integer
		Dim ok As Integer
		Dim elemsln As Object
		Dim elemslf As Object
		Dim nodesln As Object
		
		elemsln = femap.feSet
		elemslf = femap.feSet
		nodesln = femap.feSet
		
		Dim nodeslf As Object
		Dim seamnodes As Object
		
		nodeslf = femap.feSet
		seamnodes = femap.feSet
		
		Dim seamelems As Object
		Dim seampair As Object
		Dim elems As Object
		Dim pairelems As Object
		Dim groupset As Object
		Dim groupids As Object
		
		seamelems = femap.feSet
		seampair = femap.feSet
		elems = femap.feSet
		pairelems = femap.feSet
		groupset = femap.feSet
		groupids = femap.feSet
		
		Dim group As Object
		Dim partnerprops As Object
		
		partnerprops = femap.feSet
		group = femap.feGroup
		
		' The inputs are disabled so the start ID and title, which are read again further down,
		' stay as entered.
		E_ID.Enabled = False
		E_TITLE.Enabled = False
		
		Dim rm As New _
		System.Resources.ResourceManager("nahtgruppe.strings", GetType(Form1).Assembly)
		
		femap.feAppLock()
		
		Dim rc As Integer
		Dim eset_alt As Object
		
		rc = -1
		eset_alt = femap.feSet
		
		Dim id As Integer
		Dim prompt As String
		Dim msg As String
		Dim seltype As Integer
		Dim sel_count As Integer
		prompt = rm.GetString("txtEwaehlen")
		seltype = 8
		rc = eset_alt.Select(seltype, True, prompt)
		
		
		sel_count = eset_alt.Count
		
		' ReDim takes an upper bound, so the array gets one slot more than sel_count.
		ReDim elemids(sel_count)
		
		count = 0
		id = eset_alt.first
		Do While id <> 0
			elemids(count) = id
			count = count + 1
			id = eset_alt.Next
		Loop
		
		Dim plateprops As Object
		plateprops = femap.feSet
		ok = plateprops.AddRule(17, 33)
		ok = plateprops.AddRule(18, 33)
		
		Dim selelems As Object
		selelems = femap.feSet
		
		Dim n As Integer
		For n = 0 To sel_count - 1
			no = elemids(n)
			ok = selelems.AddRule(no, 21)
		Next n
		
		Dim selprops As Object
		selprops = femap.feSet
		ok = selprops.AddSetRule(selelems.ID, 31)
		Dim props As Object
		props = femap.feSet
		' props keeps only the IDs that are both in the rule set above and used by the picked
		' elements.
		ok = props.AddCommon(plateprops.ID, selprops.ID)
		
		ok = props.Count
		count = 0
		If props.Count > 0 Then
			Dim ln As Long
			ln = props.First
			' partnerprops starts as a copy of props, and each outer ID is removed before its
			' inner pass, so each unordered pair is visited once. With props {1,2,3}, ln=1 pairs
			' with 2 and 3, ln=2 with 3, and ln=3 with none.
			ok = partnerprops.AddSet(props.ID)
			Dim GruppenNr As Integer
			
			GruppenNr = Val(E_ID.Text)
			Do While ln > 0
				ok = partnerprops.Remove(ln)
				ok = partnerprops.Reset
				
				Dim lf As Long
				lf = partnerprops.First
				Do While lf > 0
					
					ok = nodesln.Clear
					ok = nodeslf.Clear
					ok = seamnodes.Clear
					ok = elemsln.Clear
					ok = elemslf.Clear
					ok = seamelems.Clear
					ok = seampair.Clear
					ok = elems.Clear
					ok = pairelems.Clear
					
					ok = elemsln.AddRule(ln, 23)
					ok = elemslf.AddRule(lf, 23)
					
					ok = nodesln.AddSetRule(elemsln.ID, 20)
					ok = nodeslf.AddSetRule(elemslf.ID, 20)
					
					' Nodes shared by the two properties' elements mark a seam; a pair with none
					' is skipped.
					ok = seamnodes.AddCommon(nodesln.ID, nodeslf.ID)
					
					If seamnodes.Count > 0 Then
						ok = seamelems.AddSetRule(seamnodes.ID, 25)
						
						ok = pairelems.AddSet(elemsln.ID)
						ok = pairelems.AddSet(elemslf.ID)
						
						ok = seampair.AddCommon(seamelems.ID, pairelems.ID)
						' Keeps elements on the shared nodes that belong to either property of the
						' pair and were also in the original pick.
						ok = elems.AddCommon(seampair.ID, selelems.ID)
						
						ok = groupset.Clear
						ok = groupset.AddSet(elems.ID)
						
						If groupset.Count > 0 Then
							' The one group object is reused for every Put; without clearing, each
							' group would carry the previous one's contents.
							ok = group.RangeDeleteAll(21)
							ok = group.RangeDeleteAll(17)
							' Str pads positive numbers with a leading space, so title "Seam" with
							' ln 4 and lf 7 gives "Seam 4 - 7".
							group.title = E_TITLE.Text & Str(ln) & " -" & Str(lf)
							group.SetAdd(8, elems.ID)
							ok = groupids.Add(GruppenNr)
							
							ok = group.NextEmptyID
							ok = group.Put(GruppenNr)
							GruppenNr = GruppenNr + 1
						End If
						
					End If
					
					lf = partnerprops.Next
					
				Loop
				
				ln = props.Next
			Loop
			If groupids.Count > 0 Then
				
				ok = group.RangeDeleteAll(21)
				ok = group.RangeDeleteAll(17)
				
				group.title = E_TITLE.Text & "_summary"
				
				Dim gid As Long
				
				' Relies on the pair groups sitting at consecutive IDs from E_ID, which the
				' increment after each Put ensures.
				For gid = Val(E_ID.Text) To Val(E_ID.Text) + groupids.Count - 1
					ok = elemsln.Clear
					ok = nodesln.Clear
					
					ok = elemsln.AddGroup(8, gid)
					
					ok = group.SetAdd(8, elemsln.ID)
					
				Next gid
				' GruppenNr now holds the ID after the last pair group, so the summary follows
				' them; the reported count includes it.
				ok = group.Put(GruppenNr)
				
				count = groupids.Count + 1
			End If
			
		End If
		
		femap.feAppUnLock()
		
		Dim severity As Integer
		severity = 0
		
		' When no group was written, count stays zero and the message is raised at a higher
		' severity.
		If count = 0 Then
			severity = 3
		End If
		
		
		msg = count & rm.GetString("txtgruppe")
		femap.feAppMessage(severity, msg)
		
		
		femap.feViewRegenerate(0)
		
		Me.Close()
		
	End Sub
	
	
	
	
	Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' GetObject with no path attaches to an already running instance; Resume Next lets a
		' failure be checked through Err instead of throwing.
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
