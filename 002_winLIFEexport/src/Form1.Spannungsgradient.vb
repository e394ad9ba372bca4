' Derives a gradient value for the node nodeId and writes it into maxspgrd. It collects the
' elements attached to that node through a FEMAP set. The neighbour nodes of plot-only elements go
' into iring, the neighbour nodes of C_Plate_L/C_Plate_P elements go into iring2, and distinct
' plate property IDs go into check_ring. If any plot-only element touches the node, a direction is
' built from cross products of the neighbour directions, and the gradient comes from the
' best-aligned plate neighbour's values in outdatav5/outdatav6. Otherwise the mean of the plates'
' first property value is used.
Option Strict Off
Option Explicit On

Partial Public Class Form1
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' maxspgrd is ByRef and is assigned only on some paths, so the caller's value survives when no
	''' branch sets it. wert5 is also used as a divisor in the result.
	''' </summary>
	Private Sub SPGR_plate_berechnen(ByVal wert5 As Double, ByVal wert6 As Double, ByRef maxspgrd As Double, ByVal outdatav5 As Object, ByVal outdatav6 As Object)
		Dim i As Integer
		Dim alle_e As Object
		Dim node As Object
		Dim elem As Object
		
		' FilterSet:
		alle_e = femap.feSet ' Objekt alle elem' erzeugen
		' One feNode object is reused for every lookup, so node.x/y/z always reflect the most
		' recent successful Get. x0/y0/z0 keep the centre node's coordinates for the whole
		' routine.
		node = femap.feNode
		elem = femap.feElem
		node.Get(nodeId)
		Dim x0 As Double = node.x
		Dim y0 As Double = node.y
		Dim z0 As Double = node.Z
		
		alle_e.Clear()
		' Fills the set with every element that references nodeId. The loop below walks it with
		' first/Next.
		alle_e.AddRule(nodeId, FGD_ELEM_BYNODE)
		
		' Ringarrays für Haupt-Berechnung und Plausi-Check deklarieren:
		Dim iring(200) As Integer
		Dim iring2(200) As Integer
		Dim iring_cnt As Integer = 0
		Dim iring2_cnt As Integer = 0
		' Ringarray für Plausi-Check deklarieren:
		Dim check_ring(20) As Integer
		' Holds distinct plate property IDs, not node IDs.
		Dim check_ring_cnt As Integer = 0
		
		' aktuelle Id der aktuellen Elementgruppe:
		Dim elem_aktuell As Integer
		Dim elem_top_aktuell As Integer = 0
		' Becomes True as soon as one plot-only element is attached. That choice decides between
		' the geometric branch and the property-value branch at the end.
		Dim flag_wert0 As Boolean = False
		
		elem_aktuell = alle_e.first
		Dim k As Integer
		For k = 0 To alle_e.count - 1
			
			' hier folgt alle weiteren Schritte bzgl. der aktuellen Elementgruppe!!!
			
			' Ring für den Durchgang mit der aktuellen Knoten - Elementgruppe (nodeId) aufbauen:
			' (die Elem.-Gruppe muss erhalten bleiben!)
			Dim top_array As Integer() = {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19}
			
			
			elem.Get(elem_aktuell)
			' Sets elem_top_aktuell to the number of node slots used. It rewrites top_array so
			' that top_array(ii) indexes the element's node list for this topology.
			bestimme_array_topology(elem.topology, elem_top_aktuell, top_array)
			Dim cnt As Integer
			cnt = 0
			' Only plot-only elements feed iring. Only plate types C_Plate_L and C_Plate_P feed
			' iring2 and the property list.
			If elem.type = C_PlotOnly Then
				
				flag_wert0 = True ' Flag setzen = nur für Elementgruppen-Ringsuche von Wert 0 benötigt
				
				Dim ii As Integer
				' Zero node IDs and the centre node itself are skipped. A node is appended only if
				' it is not already among the iring_cnt entries committed by earlier elements.
				For ii = 0 To elem_top_aktuell - 1
					Dim oneRingnode As Integer
					oneRingnode = elem.node(top_array(ii))
					'prüfen ob in Ring von Ri aufgenommen
					'Schleife->vergleich mit allen Knoten im Ring iring
					If nodeId <> oneRingnode And oneRingnode <> 0 Then
						Dim flag_test As Boolean = False
						Dim jj As Integer
						For jj = 0 To iring_cnt - 1
							If iring(jj) = oneRingnode Then
								flag_test = True
								Exit For
							End If
						Next jj
						If Not flag_test Then
							iring(iring_cnt + cnt) = oneRingnode
							' Once the count reaches 98 it stops growing, so further new nodes
							' keep overwriting the same slot instead of running past the array.
							If iring_cnt + cnt < 98 Then
								cnt = cnt + 1
							End If
						End If
					End If
				Next ii
			End If
			' iring_cnt += cnt, da alle Knoten der gesamten Knoten-Elemente-Gruppe durchsucht werden müssen
			' -> der Ring iring wird über das Flag "flag_wert0" weiter gefüllt
			' (danach: Neustart mit cnt := 0 bei der nächsten Elementgruppe)
			iring_cnt = iring_cnt + cnt
			' cnt is reset so the plate pass below counts its own additions to iring2 separately.
			cnt = 0
			
			' Kalibrierplattendicken
			If elem.type = C_Plate_L Or elem.type = C_Plate_P Then
				' The first plate property ID is stored directly; later ones are appended only if
				' not yet present.
				If check_ring_cnt = 0 Then
					check_ring(0) = elem.propID
					check_ring_cnt = 1
				Else
					Dim flag_test As Boolean = False
					Dim ip As Integer
					For ip = 0 To check_ring_cnt - 1
						If check_ring(ip) = elem.propID Then
							flag_test = True
							Exit For
						End If
					Next ip
					If Not flag_test Then
						check_ring(check_ring_cnt) = elem.propID
						check_ring_cnt = check_ring_cnt + 1
					End If
				End If
				Dim ii As Integer
				For ii = 0 To elem_top_aktuell - 1
					Dim oneRingnode As Integer
					oneRingnode = elem.node(top_array(ii))
					'prüfen ob in Ring von Ri aufgenommen
					'Schleife->vergleich mit allen Knoten im Ring iring
					If nodeId <> oneRingnode And oneRingnode <> 0 Then ' keine Doubletten im nodearray!
						Dim flag_test As Boolean = False
						Dim jj As Integer
						For jj = 0 To iring2_cnt - 1
							If iring2(jj) = oneRingnode Then
								flag_test = True
								Exit For
							End If
						Next jj
						If Not flag_test Then
							iring2(iring2_cnt + cnt) = oneRingnode
							If iring2_cnt + cnt < 98 Then
								cnt = cnt + 1
							End If
						End If
					End If
				Next ii
			End If
			' iring2 holds the plate neighbours and is later used both to build the reference
			' normal and to search for the gradient node.
			iring2_cnt = iring2_cnt + cnt
			
			' neue Elementgruppe mit ID "elem_aktuell" bekommen:
			elem_aktuell = alle_e.Next
		Next k
		
		If flag_wert0 Then
			Dim c_sum() As Double
			Dim e_sum() As Double
			Dim c_temp() As Double
			Dim c_sum2() As Double
			Dim c_sum3() As Double
			
			c_sum = New Double(2) {} ' Deklarierung C-Ecken-Vektor
			e_sum = New Double(2) {}
			c_temp = New Double(2) {}
			c_sum2 = New Double(2) {} ' Deklarierung C-Ecken-Vektor aktueller Knoten, = Summenvektor!!!
			c_sum3 = New Double(2) {}
			
			Dim flag_sum As Boolean
			Dim flag_sum2 As Boolean
			
			' flag_sum marks that the first valid plate neighbour direction has not yet been taken
			' as the reference c_sum.
			flag_sum = True
			flag_sum2 = True
			c_sum(0) = c_sum3(0) = c_sum2(0) = 0
			c_sum(1) = c_sum3(1) = c_sum2(0) = 0
			c_sum(2) = c_sum3(2) = c_sum2(0) = 0
			
			Dim j As Integer
			For j = 0 To iring2_cnt - 1
				If nodeId <> iring2(j) Then
					
					Dim res_node_id As Integer
					res_node_id = node.Get(iring2(j))
					' Only neighbours whose Get returns -1 contribute. Each contribution is the
					' unit vector from the centre node to that neighbour.
					If res_node_id = -1 Then
						e_sum(0) = node.x - x0
						e_sum(1) = node.y - y0
						e_sum(2) = node.z - z0
						
						' Vektoren normieren
						Dim dabs As Double
						dabs = System.Math.Sqrt((e_sum(0) * e_sum(0)) + (e_sum(1) * e_sum(1)) + (e_sum(2) * e_sum(2)))
						e_sum(0) = e_sum(0) / dabs
						e_sum(1) = e_sum(1) / dabs
						e_sum(2) = e_sum(2) / dabs
						
						' The first valid direction becomes the reference. Every later direction
						' is crossed with it, giving a vector perpendicular to both.
						If flag_sum Then
							
							c_sum(0) = e_sum(0)
							c_sum(1) = e_sum(1)
							c_sum(2) = e_sum(2)
							flag_sum = False
						Else
							c_temp(0) = ((c_sum(1) * e_sum(2)) - (c_sum(2) * e_sum(1)))
							c_temp(1) = ((c_sum(2) * e_sum(0)) - (c_sum(0) * e_sum(2)))
							c_temp(2) = ((c_sum(0) * e_sum(1)) - (c_sum(1) * e_sum(0)))
							
							Dim d As Double
							d = (c_temp(0) * c_sum2(0)) + (c_temp(1) * c_sum2(1)) + (c_temp(2) * c_sum2(2))
							
							Dim dist As Double
							' Distance between two unit vectors: about 0 when parallel, 2 when
							' opposite, about 1.414 when perpendicular. Only directions clearly
							' neither parallel nor antiparallel to the reference are accepted.
							dist = System.Math.Sqrt((c_sum(0) - e_sum(0)) * (c_sum(0) - e_sum(0)) + (c_sum(1) - e_sum(1)) * (c_sum(1) - e_sum(1)) + (c_sum(2) - e_sum(2)) * (c_sum(2) - e_sum(2)))
							
							If dist > 0.01 And dist < 1.99 Then
								If flag_sum2 = 0 Then
									c_sum2(0) = c_temp(0)
									c_sum2(1) = c_temp(1)
									c_sum2(2) = c_temp(2)
									flag_sum2 = 0
								Else
									' d is the sign of the new cross product relative to the
									' running sum. A negative d adds the reversed product (e × c),
									' so all contributions point to the same side before summing.
									If d > 0 Then
										c_sum2(0) = c_sum2(0) + c_temp(0)
										c_sum2(1) = c_sum2(1) + c_temp(1)
										c_sum2(2) = c_sum2(2) + c_temp(2)
									Else
										c_sum2(0) = c_sum2(0) + ((e_sum(1) * c_sum(2)) - (e_sum(2) * c_sum(1)))
										c_sum2(1) = c_sum2(1) + ((e_sum(2) * c_sum(0)) - (e_sum(0) * c_sum(2)))
										c_sum2(2) = c_sum2(2) + ((e_sum(0) * c_sum(1)) - (e_sum(1) * c_sum(0)))
									End If
								End If
							End If
						End If
					End If
				End If
			Next j
			
			' Normierung des Minus-Summenvektors
			Dim dabs2 As Double
			' After normalising, c_sum2 is a unit vector built from the plate neighbour
			' directions.
			dabs2 = System.Math.Sqrt((c_sum2(0) * c_sum2(0)) + (c_sum2(1) * c_sum2(1)) + (c_sum2(2) * c_sum2(2)))
			c_sum2(0) = c_sum2(0) / dabs2
			c_sum2(1) = c_sum2(1) / dabs2
			c_sum2(2) = c_sum2(2) / dabs2
			
			' Second pass over the plot-only neighbours: each unit direction is crossed with
			' c_sum2, and the results are summed into c_sum3.
			For j = 0 To iring_cnt - 1
				If nodeId <> iring(j) Then
					Dim res_node_id2 As Integer
					res_node_id2 = node.Get(iring(j))
					If res_node_id2 = -1 Then
						e_sum(0) = node.x - x0
						e_sum(1) = node.y - y0
						e_sum(2) = node.z - z0
						
						' Vektoren normieren
						Dim dabs As Double
						dabs = System.Math.Sqrt((e_sum(0) * e_sum(0)) + (e_sum(1) * e_sum(1)) + (e_sum(2) * e_sum(2)))
						e_sum(0) = e_sum(0) / dabs
						e_sum(1) = e_sum(1) / dabs
						e_sum(2) = e_sum(2) / dabs
						
						c_temp(0) = ((c_sum2(1) * e_sum(2)) - (c_sum2(2) * e_sum(1)))
						c_temp(1) = ((c_sum2(2) * e_sum(0)) - (c_sum2(0) * e_sum(2)))
						c_temp(2) = ((c_sum2(0) * e_sum(1)) - (c_sum2(1) * e_sum(0)))
						
						Dim d As Double
						d = (c_temp(0) * c_sum3(0)) + (c_temp(1) * c_sum3(1)) + (c_temp(2) * c_sum3(2))
						
						' c_sum3 starts as zeros, so the first product gives d = 0 and is copied
						' in. Later products are added as they are or reversed, as in the first
						' pass.
						If d = 0 Then
							c_sum3(0) = c_temp(0)
							c_sum3(1) = c_temp(1)
							c_sum3(2) = c_temp(2)
						Else
							If d > 0 Then
								c_sum3(0) = c_sum3(0) + c_temp(0)
								c_sum3(1) = c_sum3(1) + c_temp(1)
								c_sum3(2) = c_sum3(2) + c_temp(2)
							Else
								c_sum3(0) = c_sum3(0) + ((e_sum(1) * c_sum2(2)) - (e_sum(2) * c_sum2(1)))
								c_sum3(1) = c_sum3(1) + ((e_sum(2) * c_sum2(0)) - (e_sum(0) * c_sum2(2)))
								c_sum3(2) = c_sum3(2) + ((e_sum(0) * c_sum2(1)) - (e_sum(1) * c_sum2(0)))
							End If
						End If
					End If
				End If
				
			Next j
			
			Dim max_dotP As Double = -1
			' Plate neighbours that also appear in iring are skipped. Only nodes unique to the
			' plate elements are candidates.
			For i = iring2_cnt - 1 To 0 Step -1
				Dim flag_test As Boolean = False
				Dim r As Integer
				For r = iring_cnt - 1 To 0 Step -1
					If iring(r) = iring2(i) Then
						flag_test = True
						Exit For
					End If
				Next r
				If Not (flag_test) Then
					
					If Not (nodeId = iring2(i)) Then
						Dim res_node_id2 As Integer
						res_node_id2 = node.Get(iring2(i))
						If res_node_id2 = -1 Then
							c_sum(0) = node.x - x0
							c_sum(1) = node.y - y0
							c_sum(2) = node.z - z0
							
							Dim d As Double
							d = (c_sum(0) * c_sum3(0)) + (c_sum(1) * c_sum3(1)) + (c_sum(2) * c_sum3(2))
							Dim dk As Double
							' dk is the cosine between the offset to the candidate and c_sum3.
							' Below -0.1, the offset is reversed and dk recomputed, so nodes on
							' the opposite side are judged by the flipped direction.
							dk = d / ((System.Math.Sqrt((c_sum(0) * c_sum(0)) + (c_sum(1) * c_sum(1)) + (c_sum(2) * c_sum(2))) * System.Math.Sqrt((c_sum3(0) * c_sum3(0)) + (c_sum3(1) * c_sum3(1)) + (c_sum3(2) * c_sum3(2)))))
							
							If (dk) < -0.1 Then
								c_sum(0) = x0 - node.x
								c_sum(1) = y0 - node.y
								c_sum(2) = z0 - node.z
								d = (c_sum(0) * c_sum3(0)) + (c_sum(1) * c_sum3(1)) + (c_sum(2) * c_sum3(2))
								dk = d / ((System.Math.Sqrt((c_sum(0) * c_sum(0)) + (c_sum(1) * c_sum(1)) + (c_sum(2) * c_sum(2))) * System.Math.Sqrt((c_sum3(0) * c_sum3(0)) + (c_sum3(1) * c_sum3(1)) + (c_sum3(2) * c_sum3(2)))))
							End If
							
							' The candidate with the largest cosine wins. Because maxspgrd is
							' overwritten at each new maximum, it ends with the best-aligned
							' candidate's value.
							If dk > max_dotP Then
								max_dotP = dk
								' The offset is projected onto c_sum3. Example: c_sum3 = (0,0,2),
								' offset (3,0,4) gives d = 8, projection (0,0,4), length 4, and dk
								' = 8/(5·2) = 0.8.
								e_sum(0) = d / ((c_sum3(0) * c_sum3(0)) + (c_sum3(1) * c_sum3(1)) + (c_sum3(2) * c_sum3(2))) * c_sum3(0)
								e_sum(1) = d / ((c_sum3(0) * c_sum3(0)) + (c_sum3(1) * c_sum3(1)) + (c_sum3(2) * c_sum3(2))) * c_sum3(1)
								e_sum(2) = d / ((c_sum3(0) * c_sum3(0)) + (c_sum3(1) * c_sum3(1)) + (c_sum3(2) * c_sum3(2))) * c_sum3(2)
								
								Dim max_sprgr_temp As Double
								max_sprgr_temp = System.Math.Sqrt((e_sum(0) * e_sum(0)) + (e_sum(1) * e_sum(1)) + (e_sum(2) * e_sum(2)))
								
								
								Dim C_max_wert_temp As Double
								Dim C_max_wert_temp2 As Double
								C_max_wert_temp = outdatav5.value(iring2(i))
								C_max_wert_temp2 = outdatav6.value(iring2(i))
								
								Dim C_max_wert As Double
								' Takes the smaller deviation from wert5 of the two output values
								' at that node. Example: wert5 = 100, values 90 and 95 give 5.
								' With a projected length of 4, maxspgrd = 1/100·5/4 = 0.0125.
								C_max_wert = System.Math.Abs(C_max_wert_temp - wert5)
								If System.Math.Abs(C_max_wert_temp2 - wert5) < C_max_wert Then
									C_max_wert = Math.Abs(C_max_wert_temp2 - wert5)
								End If
								maxspgrd = 1 / wert5 * (C_max_wert / max_sprgr_temp)
							End If
						End If
					End If
				End If
			Next i
			
		Else ' wenn flag_wert0 = False, bei reinen Normalmessstellenknoten:

			Dim feProp
			feProp = femap.feProp
			Dim ph As Double = 0
			For i = 0 To check_ring_cnt - 1
				feProp.Get(check_ring(i))
				' Running mean over the distinct plate properties' pval(0). Example: values 4 and
				' 6 give 4, then 4·1/2 + 6/2 = 5.
				ph = ph * i / (i + 1) + feProp.pval(0) / (i + 1)
			Next i
			' With no plate property or a non-positive mean, maxspgrd stays unchanged. Otherwise
			' half the mean is used as the distance.
			If ph > 0 Then
				ph = ph / 2
				Dim max_sprgr_temp As Double = System.Math.Abs(wert5 - wert6)
				
				' The difference is divided by whichever of wert5/wert6 has the larger magnitude,
				' keeping its sign. Example: wert5 = 100, wert6 = 80, ph = 5 halved to 2.5 gives
				' 1/100·20/2.5 = 0.08.
				If System.Math.Abs(wert5) > System.Math.Abs(wert6) Then
					maxspgrd = 1 / wert5 * (max_sprgr_temp / ph)
				Else
					maxspgrd = 1 / wert6 * (max_sprgr_temp / ph)
				End If
			End If
		End If
		
	End Sub
End Class
