Option Strict Off
Option Explicit On
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets anz_node to the node count for the topology code and rewrites nar as the slot-to-value
    ''' table for the export's node order. nar is late bound under Option Strict Off and must be
    ''' indexable at least up to 18. Slots 0 to 2 are never written here, so they keep whatever the
    ''' caller stored.
    ''' </summary>
    Private Sub bestimme_array_topology(ByVal topology As Integer, ByRef anz_node As Integer, ByRef nar As Object)
        'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        nar(3) = 3
        'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        nar(4) = 4
        'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        nar(5) = 5
        'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        nar(6) = 6
        'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        nar(7) = 7
        'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        nar(8) = 8
        'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        nar(9) = 9
        'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
        nar(10) = 10
        'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
        nar(11) = 11
        'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        nar(12) = 12
        'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        nar(13) = 13
        'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        nar(14) = 14
        'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        nar(15) = 15
        'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        nar(16) = 16
        'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        nar(17) = 17
        'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
        nar(18) = 18
        ' The identity reset above runs on every call, before any topology-specific rewrite, so a
        ' remap from the previous element never carries over. If nar is too short, the first
        ' failing write throws before anz_node is assigned.
        Select Case topology
            ' Codes 9, 0, 2, 4, 5, 7 and 8 keep the identity table from slot 3 up, and only the
            ' count differs. The cases are not in numeric order, which does not matter because
            ' each code appears once.
            Case 9
                anz_node = 1
            Case 0
                anz_node = 2
            Case 2
                anz_node = 3
            ' Six nodes. Slots 3 to 5 hold 4, 5 and 6, so value 3 is skipped and value 6 appears
            ' in both slot 5 and slot 6. Slots 6 to 18 stay identity.
            Case 3
                anz_node = 6
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
                nar(3) = 4
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
                nar(4) = 5
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
                nar(5) = 6

            Case 4
                anz_node = 4
            Case 5
                anz_node = 8
            ' Four nodes, but slots 3 to 5 get the same 4, 5, 6 shift as code 3.
            Case 6
                anz_node = 4
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
                nar(3) = 4
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
                nar(4) = 5
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
                nar(5) = 6

            Case 7
                anz_node = 6
            Case 8
                anz_node = 8
            ' Ten nodes. Slots 3 to 9 become 4, 8, 9, 10, 12, 13 and 14, so the values 3, 5, 6, 7
            ' and 11 do not appear in that range. Slots 10 to 18 stay identity.
            Case 10
                anz_node = 10
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
                nar(3) = 4
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                nar(4) = 8
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                nar(5) = 9
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                nar(6) = 10
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
                nar(7) = 12
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
                nar(8) = 13
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
                nar(9) = 14

            ' Fifteen nodes. Slots 3 to 14 become 4, 5, 6, 8, 9, 10, 12, 13, 14, 16, 17 and 18,
            ' skipping 3, 7, 11 and 15. Slots 15 to 18 keep their identity values, so 16 to 18
            ' each appear twice.
            Case 11
                anz_node = 15
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
                nar(3) = 4
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
                nar(4) = 5
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
                nar(5) = 6
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                nar(6) = 8
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                nar(7) = 9
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                nar(8) = 10
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
                nar(9) = 12
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
                nar(10) = 13
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
                nar(11) = 14
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
                nar(12) = 16
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
                nar(13) = 17
                'UPGRADE_WARNING: Couldn't resolve default property of object nar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Incompatible expressions may be handled differently at runtime. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1BC5A458-A21D-4A79-B921-9C2BAA55B168"'
                nar(14) = 18

            ' Twenty nodes, with the table left as identity from slot 3 up.
            Case 12
                anz_node = 20
            ' Any other code, including 1 and negative values, gives zero nodes. nar still holds
            ' the identity reset.
            Case Else
                anz_node = 0
        End Select
    End Sub

End Class
