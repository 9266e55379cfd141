' These are the editing handlers of the CadutaMassi form. They keep several groups of parallel
' arrays (cm_vrs_, cm_ter_, cm_for_, cm_bar_, cm_zd_) in step with what the user types in grids
' and with button clicks. Each table is a set of same-index arrays plus a count. Adding writes
' default values at index count and then increments it. Deleting copies every later entry down one
' slot and then decrements the count. Grid events check the new value and write it straight into
' the arrays, and ConsentiModifica tells the grid whether to accept the edit. After a change, the
' handlers refresh the affected controls through the Aggiorna... methods and redraw with
' RidisegnaTutto, while m_DisattivaEvento keeps programmatic refreshes from re-entering the zone
' handlers.
Imports OmniaIS

Partial Public Class CadutaMassi
    Inherits System.Windows.Forms.Form

#Region "Griglia Versante"
    '-----------------------------------------------------------------------
    'Griglia Versante
    '-----------------------------------------------------------------------

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim iis As Integer
        Dim i As Integer

        ' Removes one slope vertex. A slope with two or fewer points is left unchanged, so at
        ' least two vertices always remain.
        If cm_vrs_VertNum <= 2 Then Return
        iis = cm_vrs_VertNum
        ' With no selected row, iis stays equal to the count, so the shift loop runs zero times
        ' and the decrement below simply drops the last vertex.
        If CtrGri_vers.GriSelRig >= 0 Then iis = CtrGri_vers.GriSelRig

        ' All four per-vertex arrays are shifted together so that one index keeps describing one
        ' point. For example, with 5 vertices and row 1 selected, i runs 1 to 3 and copies 2→1,
        ' 3→2 and 4→3; the count then becomes 4 and slot 4 is left stale.
        For i = iis To cm_vrs_VertNum - 2
            cm_vrs_VertX(i) = cm_vrs_VertX(i + 1)
            cm_vrs_VertZ(i) = cm_vrs_VertZ(i + 1)
            cm_vrs_PunTer(i) = cm_vrs_PunTer(i + 1)
            cm_vrs_PunFor(i) = cm_vrs_PunFor(i + 1)
        Next
        cm_vrs_VertNum -= 1

        ' The grid is rebuilt from the arrays after the count changes, and only then is the
        ' drawing redone.
        AggiornaControlliGrigliaVersante()
        RidisegnaTutto()

    End Sub

#End Region

#Region "Griglia Tipi Terreno"
    'Griglia Tipi Terreno
    '-----------------------------------------------------------------------
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click

        ' DIM006 is the capacity of the terrain arrays. A full table ignores the click without a
        ' message.
        If cm_ter_Num >= DIM006 Then Return
        ' The new type is written at index cm_ter_Num, the first unused slot, with fixed defaults
        ' that the user then edits in the grid.
        cm_ter_desc(cm_ter_Num) = "nuovo tipo"
        cm_ter_colr(cm_ter_Num) = Color.Black
        cm_ter_Rt(cm_ter_Num) = 0.1
        cm_ter_Rt_Sdev(cm_ter_Num) = 0
        cm_ter_Rn(cm_ter_Num) = 0.1
        cm_ter_Rn_Sdev(cm_ter_Num) = 0
        cm_ter_De(cm_ter_Num) = 20
        cm_ter_De_Sdev(cm_ter_Num) = 0
        cm_ter_Mu(cm_ter_Num) = 0.1
        cm_ter_Mu_Sdev(cm_ter_Num) = 0
        cm_ter_Sr(cm_ter_Num) = 0

        ' The count is raised only after every field is filled, so the grid refresh never shows a
        ' half-initialised row.
        cm_ter_Num += 1
        AggiornaControlliGrigliaTipTer()

    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Dim iis As Integer
        Dim i As Integer

        ' At least one terrain type always remains, so the reset of orphaned points to type 0
        ' below always has a type to point to.
        If cm_ter_Num <= 1 Then Return
        iis = cm_ter_Num - 1
        ' With no selected row, iis is the last type, so the shift loop does nothing and the last
        ' type is dropped.
        If CtrGri_TipTer.GriSelRig >= 0 Then iis = CtrGri_TipTer.GriSelRig

        ' Example: with 4 types and row 1 selected, i runs 1 to 2 and copies 2→1 and 3→2, giving 3
        ' types.
        For i = iis To cm_ter_Num - 2
            cm_ter_desc(i) = cm_ter_desc(i + 1)
            cm_ter_colr(i) = cm_ter_colr(i + 1)
            cm_ter_Rt(i) = cm_ter_Rt(i + 1)
            cm_ter_Rt_Sdev(i) = cm_ter_Rt_Sdev(i + 1)
            cm_ter_Rn(i) = cm_ter_Rn(i + 1)
            cm_ter_Rn_Sdev(i) = cm_ter_Rn_Sdev(i + 1)
            cm_ter_De(i) = cm_ter_De(i + 1)
            cm_ter_De_Sdev(i) = cm_ter_De_Sdev(i + 1)
            cm_ter_Mu(i) = cm_ter_Mu(i + 1)
            cm_ter_Mu_Sdev(i) = cm_ter_Mu_Sdev(i + 1)
            cm_ter_Sr(i) = cm_ter_Sr(i + 1)
        Next

        ' Points whose terrain index equals iis are set back to type 0.
        ' Points on a later type follow it down one index.
        For i = 0 To cm_vrs_VertNum - 1
            ' Continuing the example with iis = 1: a point on type 1 becomes 0, a point on type 2
            ' becomes 1 and a point on type 3 becomes 2, matching the shifted arrays. A point
            ' reset to 0 fails the second test, so it is not decremented again.
            If cm_vrs_PunTer(i) = iis Then cm_vrs_PunTer(i) = 0
            If cm_vrs_PunTer(i) > iis Then cm_vrs_PunTer(i) -= 1
        Next

        cm_ter_Num -= 1
        AggiornaControlliGrigliaTipTer()

    End Sub

    Private Sub CtrGri_TipTer_ISGriTextChanging(sender As Object, e As CtrGriStringhe.ISGriTextChangingEventArgs) Handles CtrGri_TipTer.ISGriTextChanging

        ' ICol is the grid column and IRig the terrain type index. Column 0 is the description,
        ' columns 1 to 9 are paired value and deviation fields, and column 10 is the colour.
        Select Case e.ICol
            Case 0
                cm_ter_desc(e.IRig) = e.ValoreStringaNuovo
                e.ConsentiModifica = True
            Case 1
                ' A negative number is rejected, and the early Return also skips the refresh and
                ' redraw at the end.
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                cm_ter_Rn(e.IRig) = e.ValoreNumeroNuovo
                e.ConsentiModifica = True
            Case 2
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                cm_ter_Rn_Sdev(e.IRig) = e.ValoreNumeroNuovo
                e.ConsentiModifica = True

            Case 3
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                cm_ter_Rt(e.IRig) = e.ValoreNumeroNuovo
                e.ConsentiModifica = True
            Case 4
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                cm_ter_Rt_Sdev(e.IRig) = e.ValoreNumeroNuovo
                e.ConsentiModifica = True

            Case 5
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                cm_ter_De(e.IRig) = e.ValoreNumeroNuovo
                e.ConsentiModifica = True
            Case 6
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                cm_ter_De_Sdev(e.IRig) = e.ValoreNumeroNuovo
                e.ConsentiModifica = True

            Case 7
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                cm_ter_Mu(e.IRig) = e.ValoreNumeroNuovo
                e.ConsentiModifica = True
            Case 8
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                cm_ter_Mu_Sdev(e.IRig) = e.ValoreNumeroNuovo
                e.ConsentiModifica = True

            Case 9
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                cm_ter_Sr(e.IRig) = e.ValoreNumeroNuovo
                e.ConsentiModifica = True

            Case 10
                cm_ter_colr(e.IRig) = e.ValoreColoreNuovo
                e.ConsentiModifica = True

            Case Else
                e.ConsentiModifica = False
        End Select

        ' Accepted edits refresh the slope grid rather than the terrain grid, and then the drawing
        ' is redone. Rejected numeric edits never get here, but unhandled columns do.
        AggiornaControlliGrigliaVersante()
        RidisegnaTutto()

    End Sub

#End Region

#Region "Griglia Tipi Foresta"
    'Griglia Tipi Foresta
    '-----------------------------------------------------------------------
    Private Sub Button10_Click(sender As System.Object, e As System.EventArgs) Handles Button10.Click

        ' At most 30 forest types. A full table ignores the click.
        If cm_for_nro >= 30 Then Return
        ' New forest types default to green with every numeric field at zero.
        cm_for_desc(cm_for_nro) = "nuovo tipo"
        cm_for_colr(cm_for_nro) = Color.Green
        cm_for_hz(cm_for_nro) = 0
        cm_for_hz_sdev(cm_for_nro) = 0
        cm_for_mx(cm_for_nro) = 0
        cm_for_mx_sdev(cm_for_nro) = 0
        cm_for_my(cm_for_nro) = 0
        cm_for_my_sdev(cm_for_nro) = 0

        cm_for_nro += 1
        AggiornaControlliGrigliaTipFor()

    End Sub

    Private Sub Button15_Click(sender As System.Object, e As System.EventArgs) Handles Button15.Click
        Dim iis As Integer
        Dim i As Integer

        ' At least one forest type always remains.
        If cm_for_nro <= 1 Then Return
        iis = cm_for_nro - 1
        ' With no selected row, iis is the last type, so the shift loop does nothing and the last
        ' type is dropped.
        If CtrGri_TipFor.GriSelRig >= 0 Then iis = CtrGri_TipFor.GriSelRig

        ' This uses the same shift-down scheme as the terrain table. For example, with 3 types and
        ' row 0 selected, entries 1 and 2 move to 0 and 1.
        For i = iis To cm_for_nro - 2
            cm_for_desc(i) = cm_for_desc(i + 1)
            cm_for_colr(i) = cm_for_colr(i + 1)
            cm_for_hz(i) = cm_for_hz(i + 1)
            cm_for_hz_sdev(i) = cm_for_hz_sdev(i + 1)
            cm_for_mx(i) = cm_for_mx(i + 1)
            cm_for_mx_sdev(i) = cm_for_mx_sdev(i + 1)
            cm_for_my(i) = cm_for_my(i + 1)
            cm_for_my_sdev(i) = cm_for_my_sdev(i + 1)
        Next

        ' Points whose forest index equals iis are set back to type 0.
        ' Points on a later type follow it down one index.
        For i = 0 To cm_vrs_VertNum - 1
            If cm_vrs_PunFor(i) = iis Then cm_vrs_PunFor(i) = 0
            If cm_vrs_PunFor(i) > iis Then cm_vrs_PunFor(i) -= 1
        Next

        cm_for_nro -= 1
        AggiornaControlliGrigliaTipFor()

    End Sub


    Private Sub CtrGri_TipFor_ISGriTextChanging(sender As Object, e As CtrGriStringhe.ISGriTextChangingEventArgs) Handles CtrGri_TipFor.ISGriTextChanging

        ' The column layout mirrors the terrain grid: description in column 0, value and deviation
        ' pairs in columns 1 to 6, and colour in column 7.
        Select Case e.ICol
            Case 0
                cm_for_desc(e.IRig) = e.ValoreStringaNuovo
                e.ConsentiModifica = True
            Case 1
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                cm_for_hz(e.IRig) = e.ValoreNumeroNuovo
                e.ConsentiModifica = True

            Case 2
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                cm_for_hz_sdev(e.IRig) = e.ValoreNumeroNuovo
                e.ConsentiModifica = True

            Case 3
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                ' Columns 3 to 6 are divided by 100 before they are stored. For example, typing
                ' 150 stores 1.5, so the grid value is a hundred times the stored one.
                cm_for_mx(e.IRig) = e.ValoreNumeroNuovo / 100.0
                e.ConsentiModifica = True
            Case 4
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                cm_for_mx_sdev(e.IRig) = e.ValoreNumeroNuovo / 100.0
                e.ConsentiModifica = True

            Case 5
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                cm_for_my(e.IRig) = e.ValoreNumeroNuovo / 100.0
                e.ConsentiModifica = True
            Case 6
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                cm_for_my_sdev(e.IRig) = e.ValoreNumeroNuovo / 100.0
                e.ConsentiModifica = True

            Case 7
                cm_for_colr(e.IRig) = e.ValoreColoreNuovo
                e.ConsentiModifica = True

            Case Else
                e.ConsentiModifica = False
        End Select

        ' As with terrain types, an accepted forest edit refreshes the slope grid and redraws.
        AggiornaControlliGrigliaVersante()
        RidisegnaTutto()

    End Sub

#End Region

#Region "Versante"
    '-----------------------------------------------------------------------
    'Versante
    '-----------------------------------------------------------------------

    Private Sub CtrGri_vers_ISGriTextChanging(sender As Object, e As CtrGriStringhe.ISGriTextChangingEventArgs) Handles CtrGri_vers.ISGriTextChanging
        ' Coordinates are stored without any range or ordering check against neighbouring
        ' vertices.
        Select Case e.ICol
            Case 0
                cm_vrs_VertX(e.IRig) = e.ValoreNumeroNuovo
                e.ConsentiModifica = True
            Case 1
                cm_vrs_VertZ(e.IRig) = e.ValoreNumeroNuovo
                e.ConsentiModifica = True
            ' Columns 2 and 3 store the picked list index directly as the terrain or forest type
            ' of the point.
            Case 2
                cm_vrs_PunTer(e.IRig) = e.ValoreElencoStringheNuovo
                e.ConsentiModifica = True
            Case 3
                cm_vrs_PunFor(e.IRig) = e.ValoreElencoStringheNuovo
                e.ConsentiModifica = True

            Case Else
                e.ConsentiModifica = False
        End Select

        ' Only a redraw follows. The slope grid is not rebuilt, since the edited cell already
        ' shows the value.
        RidisegnaTutto()

    End Sub

    Private Sub CtrGri_vers_ISGriSelectedIndexChanged(sender As Object, e As CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles CtrGri_vers.ISGriSelectedIndexChanged

        ' The layer "Temp1" is activated before DisegnaSegSel draws, so the highlight of the
        ' selected row goes to that layer.
        cad_cm.CadLivelli.Attiva("Temp1")
        DisegnaSegSel(cad_cm, CtrGri_vers.GriSelRig)

    End Sub

    Private Sub CtrGri_vers_Leave(sender As Object, e As EventArgs) Handles CtrGri_vers.Leave

        cad_cm.CadLivelli.Attiva("Temp1")
        ' Passing -1 when focus leaves the grid draws with no selected row, which takes the
        ' highlight away.
        DisegnaSegSel(cad_cm, -1)

    End Sub

#End Region

#Region "Barriere"
    '-----------------------------------------------------------------------
    'Barriere
    '-----------------------------------------------------------------------

    Private Sub CtrGri_bar_ISGriTextChanging(sender As Object, e As CtrGriStringhe.ISGriTextChangingEventArgs) Handles CtrGri_bar.ISGriTextChanging

        Dim sx0 As Double
        Select Case e.ICol
            Case 0
                ' The start X must lie between the first and last slope vertex X. For example,
                ' with vertices spanning 0 to 500, typing 600 or -10 is rejected.
                If e.ValoreNumeroNuovo > cm_vrs_VertX(cm_vrs_VertNum - 1) Then e.ConsentiModifica = False : Return
                If e.ValoreNumeroNuovo < cm_vrs_VertX(0) Then e.ConsentiModifica = False : Return
                e.ConsentiModifica = True
                ' The previous X is kept so that ZBarrieraDaX receives both the old and the new
                ' position when it derives the barrier's start Z.
                sx0 = cm_bar_X0(e.IRig)
                cm_bar_X0(e.IRig) = e.ValoreNumeroNuovo
                cm_bar_Z0(e.IRig) = ZBarrieraDaX(e.IRig, cm_bar_X0(e.IRig), sx0)

            ' Column 1 has no body, so nothing is stored and ConsentiModifica is left as the event
            ' arguments carry it, while the refresh below still runs.
            Case 1

            Case 2
                e.ConsentiModifica = True
                cm_bar_X1(e.IRig) = e.ValoreNumeroNuovo

            Case 3
                e.ConsentiModifica = True
                cm_bar_Z1(e.IRig) = e.ValoreNumeroNuovo

            Case 4
                e.ConsentiModifica = True
                cm_bar_desc(e.IRig) = e.ValoreStringaNuovo

            Case 5
                ' Only list indices 0, 1 and 2 are accepted for this column.
                If e.ValoreElencoStringheNuovo < 0 Then e.ConsentiModifica = False : Return
                If e.ValoreElencoStringheNuovo > 2 Then e.ConsentiModifica = False : Return
                e.ConsentiModifica = True
                cm_bar_veri(e.IRig) = e.ValoreElencoStringheNuovo

            Case 6
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                e.ConsentiModifica = True
                cm_bar_cat_Sel(e.IRig) = e.ValoreNumeroNuovo

            Case 7
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                e.ConsentiModifica = True
                cm_bar_cat_Mel(e.IRig) = e.ValoreNumeroNuovo

            Case 8
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                ' The value is entered as a percentage from 0 to 100 and stored as a fraction. For
                ' example, 25 becomes 0.25.
                If e.ValoreNumeroNuovo > 100 Then e.ConsentiModifica = False : Return
                e.ConsentiModifica = True
                cm_bar_pzs(e.IRig) = e.ValoreNumeroNuovo / 100

            Case 9
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                ' Columns 9 and 10 accept only values from 0 to 1 inclusive.
                If e.ValoreNumeroNuovo > 1 Then e.ConsentiModifica = False : Return
                e.ConsentiModifica = True
                cm_bar_cs0(e.IRig) = e.ValoreNumeroNuovo

            Case 10
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False : Return
                If e.ValoreNumeroNuovo > 1 Then e.ConsentiModifica = False : Return
                e.ConsentiModifica = True
                cm_bar_cs1(e.IRig) = e.ValoreNumeroNuovo

            Case 11
                If e.ValoreElencoStringheNuovo < 0 Then e.ConsentiModifica = False : Return
                ' The index must name an existing entry among the cm_bar_fsb_nro options. For
                ' example, with 3 entries only 0, 1 and 2 pass.
                If e.ValoreElencoStringheNuovo > cm_bar_fsb_nro - 1 Then e.ConsentiModifica = False : Return
                e.ConsentiModifica = True
                cm_bar_ifs(e.IRig) = e.ValoreElencoStringheNuovo

        End Select
        ' Accepted edits, and column 1, rebuild the barrier grid and redraw. Every rejection
        ' returned earlier.
        AggiornaControlliGrigliaBarriere()
        RidisegnaTutto()

    End Sub

    Private Sub c_bar_Rn_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_bar_Rn.ISNumTextChanging
        ' This handler and the five below write one shared barrier value rather than a per-row
        ' array entry. Zero is accepted and any negative number is refused.
        If e.ValoreNuovo >= 0 Then
            cm_bar_Rn = e.ValoreNuovo
            e.ConsentiModifica = True
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_bar_Rt_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_bar_Rt.ISNumTextChanging
        If e.ValoreNuovo >= 0 Then
            cm_bar_Rt = e.ValoreNuovo
            e.ConsentiModifica = True
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_bar_De_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_bar_De.ISNumTextChanging
        If e.ValoreNuovo >= 0 Then
            cm_bar_De = e.ValoreNuovo
            e.ConsentiModifica = True
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_bar_Rn_sdv_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_bar_Rn_sdv.ISNumTextChanging
        If e.ValoreNuovo >= 0 Then
            cm_bar_Rn_Sdv = e.ValoreNuovo
            e.ConsentiModifica = True
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_bar_Rt_sdv_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_bar_Rt_sdv.ISNumTextChanging
        If e.ValoreNuovo >= 0 Then
            cm_bar_Rt_Sdv = e.ValoreNuovo
            e.ConsentiModifica = True
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_bar_De_sdv_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_bar_De_sdv.ISNumTextChanging
        If e.ValoreNuovo >= 0 Then
            cm_bar_De_Sdv = e.ValoreNuovo
            e.ConsentiModifica = True
        Else
            e.ConsentiModifica = False
        End If
    End Sub

#End Region

#Region "Zone di Distacco "
    '----------------------------------------------------------
    '   ZONE DI DISTACCO
    '----------------------------------------------------------

    Private Sub c_M_lis_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles c_M_lis.SelectedIndexChanged
        Dim iis As Integer

        ' The flag is set while the zone controls are refreshed, so any events that the refresh
        ' raises in handlers checking the flag return at once instead of recursing.
        If m_DisattivaEvento Then Return
        m_DisattivaEvento = True
        iis = c_M_lis.SelectedIndex
        AggiornaControlliZoneDisgaggio(iis)
        RidisegnaTutto()
        m_DisattivaEvento = False

    End Sub

    Private Sub c_M_agg_Click(sender As System.Object, e As System.EventArgs) Handles c_M_agg.Click

        ' At most 30 zones are allowed. Reaching the limit shows a message instead of adding a
        ' zone.
        If cm_zd_nro >= 30 Then
            MessageBox.Show("Raggiunto il numero massimo di zone di distacco.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        ' The default name is 1-based. For example, with 2 existing zones the new one goes in slot
        ' 2 and is named "Zona 3".
        cm_zd_desc(cm_zd_nro) = String.Format("Zona {0}", cm_zd_nro + 1)
        cm_zd_tipo(cm_zd_nro) = 1
        cm_zd_col0(cm_zd_nro) = Color.Black
        cm_zd_col1(cm_zd_nro) = Color.Black
        ' The default segment is placed relative to the first slope vertex, at its Z height. For
        ' example, a first vertex at (0, 50) gives a zone from (100, 50) to (300, 50).
        cm_zd_X0(cm_zd_nro) = cm_vrs_VertX(0) + 100
        cm_zd_Z0(cm_zd_nro) = cm_vrs_VertZ(0)
        cm_zd_X1(cm_zd_nro) = cm_vrs_VertX(0) + 300
        cm_zd_Z1(cm_zd_nro) = cm_vrs_VertZ(0)
        cm_zd_di_pv(cm_zd_nro) = 0.0025
        cm_zd_di_d(cm_zd_nro) = 10
        cm_zd_di_num(cm_zd_nro) = 10
        cm_zd_di_d_Sdev(cm_zd_nro) = 0
        cm_zd_di_velH(cm_zd_nro) = 0
        cm_zd_di_velH_Sdev(cm_zd_nro) = 0
        cm_zd_di_velV(cm_zd_nro) = 0
        cm_zd_di_velV_Sdev(cm_zd_nro) = 0
        cm_zd_nro += 1
        ' The refresh selects the new zone, index cm_zd_nro - 1, while the flag keeps the list's
        ' selection event from running its own refresh.
        m_DisattivaEvento = True
        AggiornaControlliZoneDisgaggio(cm_zd_nro - 1)
        RidisegnaTutto()
        m_DisattivaEvento = False

    End Sub

    Private Sub c_M_eli_Click(sender As System.Object, e As System.EventArgs) Handles c_M_eli.Click
        Dim iis As Integer
        Dim i As Integer

        ' With no zones, the jump goes straight to the refresh, so the controls and drawing are
        ' still updated.
        If cm_zd_nro < 1 Then GoTo Fine

        ' With nothing selected in the list, iis equals the count, so no entries move and the
        ' decrement drops the last zone.
        iis = cm_zd_nro
        If c_M_lis.SelectedIndex >= 0 Then iis = c_M_lis.SelectedIndex

        For i = iis To cm_zd_nro - 2
            cm_zd_desc(i) = cm_zd_desc(i + 1)
            cm_zd_col0(i) = cm_zd_col0(i + 1)
            cm_zd_col1(i) = cm_zd_col1(i + 1)
            cm_zd_tipo(i) = cm_zd_tipo(i + 1)
            cm_zd_X0(i) = cm_zd_X0(i + 1)
            cm_zd_Z0(i) = cm_zd_Z0(i + 1)
            cm_zd_X1(i) = cm_zd_X1(i + 1)
            cm_zd_Z1(i) = cm_zd_Z1(i + 1)
            cm_zd_di_pv(i) = cm_zd_di_pv(i + 1)
            cm_zd_di_d(i) = cm_zd_di_d(i + 1)
            cm_zd_di_d_Sdev(i) = cm_zd_di_d_Sdev(i + 1)
            cm_zd_di_num(i) = cm_zd_di_num(i + 1)
            cm_zd_di_velH(i) = cm_zd_di_velH(i + 1)
            cm_zd_di_velH_Sdev(i) = cm_zd_di_velH_Sdev(i + 1)
            cm_zd_di_velV(i) = cm_zd_di_velV(i + 1)
            cm_zd_di_velV_Sdev(i) = cm_zd_di_velV_Sdev(i + 1)
        Next

        cm_zd_nro -= 1

Fine:
        ' The refresh uses whatever index the list reports after the deletion, which may be -1.
        AggiornaControlliZoneDisgaggio(c_M_lis.SelectedIndex)
        RidisegnaTutto()

    End Sub

    Private Sub c_M_desc_TextChanged(sender As System.Object, e As System.EventArgs) Handles c_M_desc.TextChanged
        Dim iis As Integer

        If m_DisattivaEvento Then Return
        iis = c_M_lis.SelectedIndex
        ' Without a selected zone there is no slot to write the text into, so the change is
        ' ignored.
        If iis < 0 Then Return
        cm_zd_desc(iis) = c_M_desc.Text
        m_DisattivaEvento = True
        m_DisattivaEvento = False

    End Sub

    Private Sub c_M_col0_Click(sender As System.Object, e As System.EventArgs) Handles c_M_col0.Click
        Dim fc As FrmColore
        Dim iis As Integer

        If m_DisattivaEvento Then Return
        iis = c_M_lis.SelectedIndex
        If iis < 0 Then Return

        ' The colour dialog opens with the zone's current colour. Only OK stores the chosen
        ' colour, and the dialog is disposed whether or not it was accepted.
        fc = New FrmColore
        fc.ColColore = cm_zd_col0(iis)
        If fc.ShowDialog() = DialogResult.OK Then
            cm_zd_col0(iis) = fc.ColColore
            m_DisattivaEvento = True
            ' The button's back colour mirrors the stored colour. The flag is set around this
            ' update and the redraw so that handlers checking it ignore any events they raise.
            c_M_col0.BackColor = cm_zd_col0(iis)
            RidisegnaTutto()
            m_DisattivaEvento = False
        End If
        fc.Dispose()


    End Sub

    Private Sub c_M_col1_Click(sender As System.Object, e As System.EventArgs) Handles c_M_col1.Click
        Dim fc As FrmColore
        Dim iis As Integer

        If m_DisattivaEvento Then Return
        iis = c_M_lis.SelectedIndex
        If iis < 0 Then Return

        ' Same flow as the first colour button, applied to the zone's second colour.
        fc = New FrmColore
        fc.ColColore = cm_zd_col1(iis)
        If fc.ShowDialog() = DialogResult.OK Then
            cm_zd_col1(iis) = fc.ColColore
            m_DisattivaEvento = True
            c_M_col1.BackColor = cm_zd_col1(iis)
            RidisegnaTutto()
            m_DisattivaEvento = False
        End If
        fc.Dispose()

    End Sub

#End Region


End Class
