' Event handlers here turn control edits into the form's shared fields and redraws. They cover
' barrier sets, snap grid, analysis options, colours, profile editing, a timed trajectory
' animation and exports to image, DXF and report. Most handlers first check m_DisattivaEvento and
' return when it is set; code that fills controls sets that flag so its own control updates are
' not taken as user edits. Numeric controls split each edit into two steps: an ISNumTextChanging
' handler that can veto the new value, and, for several options, an ISNumTextChanged handler that
' stores it. Edits that change geometry or appearance end by calling RidisegnaTutto, and profile
' edits also refit the view.
Imports System.Math
Imports System.Drawing

Partial Public Class CadutaMassi
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends one barrier set at index cm_bar_fsb_nro with every numeric property set to 1 and an
    ''' empty description, then grows the count; at 10 sets the click does nothing.
    ''' </summary>
    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        If cm_bar_fsb_nro >= 10 Then Exit Sub
        cm_bar_fsb_desc(cm_bar_fsb_nro) = ""
        cm_bar_fsb_dp(cm_bar_fsb_nro) = 1
        cm_bar_fsb_rb(cm_bar_fsb_nro) = 1
        cm_bar_fsb_vo(cm_bar_fsb_nro) = 1
        cm_bar_fsb_ga(cm_bar_fsb_nro) = 1
        cm_bar_fsb_tr(cm_bar_fsb_nro) = 1
        cm_bar_fsb_r(cm_bar_fsb_nro) = 1
        cm_bar_fsb_h(cm_bar_fsb_nro) = 1
        cm_bar_fsb_e(cm_bar_fsb_nro) = 1
        cm_bar_fsb_nro += 1

        ' The refresh runs with events suppressed so that refilling the grid controls does not
        ' feed their change events back into the barrier arrays.
        m_DisattivaEvento = True
        AggiornaTuttoCM()
        AggiornaControlliGrigliaBarriere()
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Removes one barrier set by shifting every later set down one slot, then renumbers the
    ''' barriers that point at sets; the last set is never removed, because the count cannot drop
    ''' below 1.
    ''' </summary>
    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        If cm_bar_fsb_nro <= 1 Then Exit Sub
        Dim s As Integer = cm_bar_fsb_nro
        ' With no row selected, s keeps the count itself, so the shift loop below has no
        ' iterations.
        If c_bar_fs.SelectedIndex >= 0 Then s = c_bar_fs.SelectedIndex

        'elimina
        For i As Integer = s To cm_bar_fsb_nro - 2
            ' Each field array is shifted separately, so any field added to a set must also be
            ' copied here and in Button24_Click. For example, with 4 sets and s = 1, sets 2 and 3
            ' move to slots 1 and 2.
            cm_bar_fsb_desc(i) = cm_bar_fsb_desc(i + 1)
            cm_bar_fsb_dp(i) = cm_bar_fsb_dp(i + 1)
            cm_bar_fsb_rb(i) = cm_bar_fsb_rb(i + 1)
            cm_bar_fsb_vo(i) = cm_bar_fsb_vo(i + 1)
            cm_bar_fsb_ga(i) = cm_bar_fsb_ga(i + 1)
            cm_bar_fsb_tr(i) = cm_bar_fsb_tr(i + 1)
            cm_bar_fsb_r(i) = cm_bar_fsb_r(i + 1)
            cm_bar_fsb_h(i) = cm_bar_fsb_h(i + 1)
            cm_bar_fsb_e(i) = cm_bar_fsb_e(i + 1)
        Next

        'sistema formazioni
        For i As Integer = 0 To cm_bar_num - 1
            ' A barrier that used the removed set falls back to set 0.
            If cm_bar_ifs(i) = s Then cm_bar_ifs(i) = 0
            ' Barriers on a later set follow it down one index.
            If cm_bar_ifs(i) > s Then cm_bar_ifs(i) -= 1
        Next

        ' The old last slot keeps a copy of its data, but it lies beyond the new count.
        cm_bar_fsb_nro -= 1

        m_DisattivaEvento = True
        AggiornaTuttoCM()
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Turns off every snap type, then re-enables only grid snapping; the master snap switch
    ''' follows the check box, so unchecking disables snapping as a whole.
    ''' </summary>
    Private Sub cb_griglia_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_griglia.CheckedChanged
        cad_cm.CadTrappolaAttivaTutti(False)
        cad_cm.CadTrappolaAttivaTipo(OmniaIS.CadTipoTrappola.Griglia, True)
        If cb_griglia.Checked Then
            cad_cm.CadTrappolaAttiva = True
        Else
            cad_cm.CadTrappolaAttiva = False
        End If
        ' The grid steps are copied from the two numeric boxes here as well, because their own
        ' handlers only run when their text is edited.
        cad_cm.CadTrappolaGrigliaPassoX = c_gri_dx.NumValore
        cad_cm.CadTrappolaGrigliaPassoY = c_gri_dy.NumValore
    End Sub

    Private Sub c_gri_dx_ISNumTextChanging(ByVal sender As Object, ByVal e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_gri_dx.ISNumTextChanging
        ' Every step value is accepted; the new value goes to the drawing right away, before the
        ' control commits it.
        e.ConsentiModifica = True
        cad_cm.CadTrappolaGrigliaPassoX = e.ValoreNuovo
    End Sub

    Private Sub c_gri_dy_ISNumTextChanging(ByVal sender As Object, ByVal e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_gri_dy.ISNumTextChanging
        e.ConsentiModifica = True
        cad_cm.CadTrappolaGrigliaPassoY = e.ValoreNuovo
    End Sub

    Private Sub cb_tnc_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_tnc.ValueChanged
        ' The trajectory count slider and the check boxes below only trigger a full redraw;
        ' RidisegnaTutto reads their state itself.
        If m_DisattivaEvento Then Exit Sub
        RidisegnaTutto()
    End Sub

    Private Sub cb_numVert_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_numVert.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        RidisegnaTutto()
    End Sub

    Private Sub cb_quoFron_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_quoFron.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        RidisegnaTutto()
    End Sub

    Private Sub cb_coordVert_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_coordVert.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        RidisegnaTutto()
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it runs only if it is wired to a control elsewhere.
    ''' </summary>
    Private Sub cb_carter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_DisattivaEvento Then Exit Sub
        RidisegnaTutto()
    End Sub

    Private Sub lb_col_sfondo_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lb_col_sfondo.BackColorChanged
        ' The label text stays readable on its own colour: it turns white only when the background
        ' is exactly opaque black (255, 0, 0, 0) and is black otherwise, including near-black.
        lb_col_sfondo.ForeColor = Color.Black
        If lb_col_sfondo.BackColor = Color.FromArgb(255, 0, 0, 0) Then lb_col_sfondo.ForeColor = Color.White
    End Sub

    Private Sub lb_col_bar_BackColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb_col_bar.BackColorChanged
        lb_col_bar.ForeColor = Color.Black
        If lb_col_bar.BackColor = Color.FromArgb(255, 0, 0, 0) Then lb_col_bar.ForeColor = Color.White
    End Sub

    Private Sub c_ris_scivXtem_ISNumTextChanging(ByVal sender As Object, ByVal e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_ris_scivXtem.ISNumTextChanging
        ' Zero or negative entries are rejected and leave the stored option unchanged; a positive
        ' value is stored before the edit is allowed.
        If e.ValoreNuovo <= 0.0 Then e.ConsentiModifica = False : Exit Sub
        cm_opz_scivse_tem = e.ValoreNuovo
        e.ConsentiModifica = True
    End Sub

    Private Sub c_ris_scivXdis_ISNumTextChanging(ByVal sender As Object, ByVal e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_ris_scivXdis.ISNumTextChanging
        If e.ValoreNuovo <= 0.0 Then e.ConsentiModifica = False : Exit Sub
        cm_opz_scivse_dis = e.ValoreNuovo
        e.ConsentiModifica = True
    End Sub

    Private Sub c_ris_scivXvel_ISNumTextChanging(ByVal sender As Object, ByVal e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_ris_scivXvel.ISNumTextChanging
        If e.ValoreNuovo <= 0.0 Then e.ConsentiModifica = False : Exit Sub
        cm_opz_scivse_vel = e.ValoreNuovo
        e.ConsentiModifica = True
    End Sub

    Private Sub c_ris_stopXvel_ISNumTextChanging(ByVal sender As Object, ByVal e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_ris_stopXvel.ISNumTextChanging
        If e.ValoreNuovo <= 0.0 Then e.ConsentiModifica = False : Exit Sub
        cm_opz_risStop_vel = e.ValoreNuovo
        e.ConsentiModifica = True
    End Sub

    Private Sub c_ris_stopXen_ISNumTextChanging(ByVal sender As Object, ByVal e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_ris_stopXen.ISNumTextChanging
        If e.ValoreNuovo <= 0.0 Then e.ConsentiModifica = False : Exit Sub
        ' The box value is scaled by 1000 before it is stored; for example, an entry of 2.5
        ' becomes 2500.
        cm_opz_risStop_en = e.ValoreNuovo * 1000.0
        e.ConsentiModifica = True
    End Sub

    Private Sub c_modri_ck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_modri_ck.CheckedChanged
        ' Option buttons fire for both the button being cleared and the one being set, so only the
        ' one that becomes checked writes cm_opz_modri.
        If m_DisattivaEvento Then Exit Sub

        If Me.c_modri_ck.Checked Then
            cm_opz_modri = 0
            m_DisattivaEvento = True
            m_DisattivaEvento = False
        End If
    End Sub

    Private Sub c_ris_rnv_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ris_rnv.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        cm_opz_scrn_v = c_ris_rnv.Checked
    End Sub

    Private Sub c_ris_rnv_k_ISNumTextChanging(ByVal sender As Object, ByVal e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_ris_rnv_k.ISNumTextChanging
        ' The Changing handler only vetoes non-positive values; the accepted value is stored later
        ' by the ISNumTextChanged handler below. While events are suppressed the veto check is
        ' skipped.
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0.0 Then e.ConsentiModifica = False : Exit Sub
    End Sub

    Private Sub c_ris_rnv_k_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ris_rnv_k.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        ' The value is read back from the control, so it reflects what the control accepted, not
        ' the raw text.
        cm_opz_scrn_kv = c_ris_rnv_k.NumValore
    End Sub

    Private Sub c_ris_rnm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ris_rnm.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        cm_opz_scrn_m = c_ris_rnm.Checked
    End Sub

    Private Sub c_ris_rnm_k_ISNumTextChanging(ByVal sender As Object, ByVal e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_ris_rnm_k.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0.0 Then e.ConsentiModifica = False : Exit Sub
    End Sub

    Private Sub c_ris_rnm_k_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ris_rnm_k.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        cm_opz_scrn_km = c_ris_rnm_k.NumValore
    End Sub

    Private Sub c_modri_cr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_modri_cr.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        If Me.c_modri_cr.Checked Then
            cm_opz_modri = 1
            m_DisattivaEvento = True
            m_DisattivaEvento = False
        End If
    End Sub

    Private Sub c_oc_crsp_cff_ISNumTextChanging(ByVal sender As Object, ByVal e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_oc_crsp_cff.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0.0 Then e.ConsentiModifica = False : Exit Sub
    End Sub

    Private Sub c_oc_crsp_cff_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_oc_crsp_cff.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        ' The box holds a percentage, and the stored field keeps a fraction: an entry of 25
        ' becomes 0.25.
        cm_opz_crsp_cfF = c_oc_crsp_cff.NumValore * 0.01

        m_DisattivaEvento = True
        m_DisattivaEvento = False
    End Sub

    Private Sub c_oc_crsp_csf_ISNumTextChanging(ByVal sender As Object, ByVal e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_oc_crsp_csf.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0.0 Then e.ConsentiModifica = False : Exit Sub
    End Sub

    Private Sub c_oc_crsp_csf_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_oc_crsp_csf.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        ' The same percentage-to-fraction rule applies: an entry of 80 is stored as 0.8.
        cm_opz_crsp_cSF = c_oc_crsp_csf.NumValore * 0.01

        m_DisattivaEvento = True
        m_DisattivaEvento = False
    End Sub

    Private Sub c_oc_crsp_cvn_ISNumTextChanging(ByVal sender As Object, ByVal e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_oc_crsp_cvn.ISNumTextChanging
        If m_DisattivaEvento Then Exit Sub
        If e.ValoreNuovo <= 0.0 Then e.ConsentiModifica = False : Exit Sub
    End Sub

    Private Sub c_oc_crsp_cvn_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_oc_crsp_cvn.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        ' The same scaling applies: an entry of 5 is stored as 0.05.
        cm_opz_crsp_cVn = c_oc_crsp_cvn.NumValore * 0.01

        m_DisattivaEvento = True
        m_DisattivaEvento = False
    End Sub

    Private Sub c_modrs_sc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_modrs_sc.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        If Me.c_modrs_sc.Checked Then
            cm_opz_modrs = 0
            m_DisattivaEvento = True
            m_DisattivaEvento = False
        End If
    End Sub

    Private Sub c_msco_sm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_msco_sm.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        ' The check box state is stored directly, whichever way it changes.
        cm_opz_modrs0_sr = c_msco_sm.Checked

        m_DisattivaEvento = True
        m_DisattivaEvento = False
    End Sub

    Private Sub c_modrs_ro_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_modrs_ro.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        If Me.c_modrs_ro.Checked Then
            cm_opz_modrs = 1
            m_DisattivaEvento = True
            m_DisattivaEvento = False
        End If
    End Sub

    Private Sub rb_ris_scartoNul_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_ris_scartoNul.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        ' The three scarto option buttons map to codes 0, 1 and 2; only the button that becomes
        ' checked writes, so the code always matches the visible selection after a user click.
        If Me.rb_ris_scartoNul.Checked Then cm_opz_scarto = 0
    End Sub

    Private Sub rb_ris_scartoFis_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_ris_scartoFis.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        If Me.rb_ris_scartoFis.Checked Then cm_opz_scarto = 1
    End Sub

    Private Sub rb_ris_scartoAle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_ris_scartoAle.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        If Me.rb_ris_scartoAle.Checked Then cm_opz_scarto = 2
    End Sub

    Private Sub cb_cas_fis_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_cas_fis.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        ' The seed box is enabled only while the fixed option is checked; the seed value stays
        ' stored while the box is disabled.
        cm_cas_fis = cb_cas_fis.Checked
        nb_cas_sem.Enabled = cm_cas_fis
    End Sub

    Private Sub nb_cas_sem_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nb_cas_sem.ValueChanged
        If m_DisattivaEvento Then Exit Sub
        ' The NumericUpDown Decimal value is converted with CInt, which rounds. If the conversion
        ' throws, the exception is swallowed and cm_cas_sem keeps its previous value.
        Try
            cm_cas_sem = CInt(nb_cas_sem.Value)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Although named for another control, this handler is attached to c_sezdxmax, and it accepts
    ''' only values of 5.0 or more; for example, 4.9 is refused.
    ''' </summary>
    Private Sub c_camdxmax_ISNumTextChanging(ByVal sender As Object, ByVal e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_sezdxmax.ISNumTextChanging
        If e.ValoreNuovo >= 5.0 Then
            e.ConsentiModifica = True
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_camdxmax_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sezdxmax.ISNumTextChanged
        If m_DisattivaEvento Then Exit Sub
        cm_opz_sezdxmax = c_sezdxmax.NumValore
    End Sub

    Private Sub c_sezineve_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sezineve.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        cm_opz_sezineve = c_sezineve.Checked
    End Sub

    Private Sub rb_ris_stopXvel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_ris_stopXvel.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        ' Stop criterion codes: 0 for the velocity button, 1 for the energy button, 2 for the
        ' button that combines both.
        If Me.rb_ris_stopXvel.Checked Then cm_opz_risStop = 0
    End Sub

    Private Sub rb_ris_stopXen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_ris_stopXen.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        If Me.rb_ris_stopXen.Checked Then cm_opz_risStop = 1
    End Sub

    Private Sub rb_ris_stopXentrambi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_ris_stopXentrambi.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        If Me.rb_ris_stopXentrambi.Checked Then cm_opz_risStop = 2
    End Sub

    ''' <summary>
    ''' Each tick advances the animation time by cm_tr_dt and redraws the trajectories up to that
    ''' time on their own layer, until the time passes cm_tr_tMax.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If Not cm_tr_avvio Then Exit Sub

        'incrementa t
        Dim dt As Double = cm_tr_t + cm_tr_dt
        ' Drawing uses the time clamped to tMax, while the unclamped sum is stored afterwards.
        ' With tMax = 10, dt = 1 and t = 9.5, one tick draws at 10 and stores 10.5; the next draws
        ' at 10 again and stores 11.5, which is above 11, so the animation stops.
        cm_tr_t = Min(dt, cm_tr_tMax)

        'disegna traiettorie
        cad_cm.CadSospendiDisegno = True

        ' Only the TraiettoriaTR layer is emptied, so the profile and barriers on other layers
        ' stay drawn between frames.
        cad_cm.CadLivelli.Attiva("TraiettoriaTR")
        cad_cm.CadSvuotaLivelloAttivo()

        ' The checked option button picks the mode code passed to DisegnaTraiettorieTR: 3 for
        ' rb_dtra_ene, 2 for rb_dtra_vel, 4 for rb_dtra_dori, and 0 when none of these is checked.
        If rb_dtra_ene.Checked Then
            DisegnaTraiettorieTR(cad_cm, 3, cb_tnc.Value)
        ElseIf rb_dtra_vel.Checked Then
            DisegnaTraiettorieTR(cad_cm, 2, cb_tnc.Value)
        ElseIf rb_dtra_dori.Checked Then
            DisegnaTraiettorieTR(cad_cm, 4, cb_tnc.Value)
        Else
            DisegnaTraiettorieTR(cad_cm, 0, cb_tnc.Value)
        End If

        cad_cm.CadSospendiDisegno = False

        'confronto
        cm_tr_t = dt
        If cm_tr_t > cm_tr_tMax + cm_tr_dt Then cm_tr_avvio = False
    End Sub

    Private Sub AnalisiEAnimazioneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnimazioneToolStripMenuItem.Click
        ' The menu item reuses the Button13 handler, passing its own sender and arguments.
        Button13_Click(sender, e)
    End Sub

    Private Sub lb_col_sfondo_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lb_col_sfondo.MouseClick
        ' Each colour label opens a colour dialog preset to the current colour; the field changes
        ' only on OK, and the dialog is disposed either way.
        Dim c As New OmniaIS.FrmColore
        c.ColColore = cad_cm.CadColoreSfondo
        If c.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The background colour goes straight to the drawing control, so this handler does not
            ' call RidisegnaTutto.
            cad_cm.CadColoreSfondo = c.ColColore
            ' Setting BackColor raises BackColorChanged, which then adjusts the label's text
            ' colour.
            lb_col_sfondo.BackColor = c.ColColore
        End If
        c.Dispose()
    End Sub

    Private Sub lb_col_bar_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lb_col_bar.MouseClick
        Dim c As New OmniaIS.FrmColore
        c.ColColore = cm_col_bar
        If c.ShowDialog() = Windows.Forms.DialogResult.OK Then
            cm_col_bar = c.ColColore
            lb_col_bar.BackColor = c.ColColore
        End If
        c.Dispose()
        ' RidisegnaTutto runs even when the dialog is cancelled, so a cancel still redraws.
        RidisegnaTutto()
    End Sub

    Private Sub lb_col_barsup_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lb_col_barsup.MouseClick
        Dim c As New OmniaIS.FrmColore
        c.ColColore = cm_col_barsup
        If c.ShowDialog() = Windows.Forms.DialogResult.OK Then
            cm_col_barsup = c.ColColore
            lb_col_barsup.BackColor = c.ColColore
        End If
        c.Dispose()
        RidisegnaTutto()
    End Sub

    Private Sub lb_col_traMax_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lb_col_traMax.MouseClick
        Dim c As New OmniaIS.FrmColore
        c.ColColore = cm_col_traMax
        If c.ShowDialog() = Windows.Forms.DialogResult.OK Then
            cm_col_traMax = c.ColColore
            lb_col_traMax.BackColor = c.ColColore
        End If
        c.Dispose()
        RidisegnaTutto()
    End Sub

    Private Sub lb_col_traMin_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lb_col_traMin.MouseClick
        Dim c As New OmniaIS.FrmColore
        c.ColColore = cm_col_traMin
        If c.ShowDialog() = Windows.Forms.DialogResult.OK Then
            cm_col_traMin = c.ColColore
            lb_col_traMin.BackColor = c.ColColore
        End If
        c.Dispose()
        RidisegnaTutto()
    End Sub

    Private Sub lb_col_enerMax_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lb_col_enerMax.MouseClick
        Dim c As New OmniaIS.FrmColore
        ' The energy labels hold the chart colours cm_col_grafMax, cm_col_grafMin and
        ' cm_col_grafMedia.
        c.ColColore = cm_col_grafMax
        If c.ShowDialog() = Windows.Forms.DialogResult.OK Then
            cm_col_grafMax = c.ColColore
            lb_col_enerMax.BackColor = c.ColColore
        End If
        c.Dispose()
        RidisegnaTutto()
    End Sub

    Private Sub lb_col_enerMin_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lb_col_enerMin.MouseClick
        Dim c As New OmniaIS.FrmColore
        c.ColColore = cm_col_grafMin
        If c.ShowDialog() = Windows.Forms.DialogResult.OK Then
            cm_col_grafMin = c.ColColore
            lb_col_enerMin.BackColor = c.ColColore
        End If
        c.Dispose()
        RidisegnaTutto()
    End Sub

    Private Sub lb_col_enerMed_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lb_col_enerMed.MouseClick
        Dim c As New OmniaIS.FrmColore
        c.ColColore = cm_col_grafMedia
        If c.ShowDialog() = Windows.Forms.DialogResult.OK Then
            cm_col_grafMedia = c.ColColore
            lb_col_enerMed.BackColor = c.ColColore
        End If
        c.Dispose()
        RidisegnaTutto()
    End Sub

    ''' <summary>
    ''' Reverses the profile direction in place: vertex coordinates are swapped end to end, and the
    ''' per-segment terrain and forest arrays are reversed to match.
    ''' </summary>
    Private Sub bt_invpro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_invpro.Click

        ' At least two vertices, one segment, are needed; otherwise a warning is shown and nothing
        ' changes.
        If cm_vrs_VertNum < 2 Then
            MessageBox.Show("Il profilo non ha punti da invertire.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim tx, tz As Double
        ' Only the first half is walked, each index swapping with its mirror. With 5 vertices, 0
        ' swaps with 4 and 1 with 3, and vertex 2 stays put; with integer division an odd middle
        ' vertex is never touched.
        For i As Integer = 0 To cm_vrs_VertNum \ 2 - 1
            tx = cm_vrs_VertX(i)
            tz = cm_vrs_VertZ(i)
            cm_vrs_VertX(i) = cm_vrs_VertX(cm_vrs_VertNum - 1 - i)
            cm_vrs_VertZ(i) = cm_vrs_VertZ(cm_vrs_VertNum - 1 - i)
            cm_vrs_VertX(cm_vrs_VertNum - 1 - i) = tx
            cm_vrs_VertZ(cm_vrs_VertNum - 1 - i) = tz
        Next
        ' Segment i runs from vertex i to i + 1, so its terrain and forest are reversed over the
        ' VertNum - 1 segments.
        Array.Reverse(cm_vrs_PunTer, 0, cm_vrs_VertNum - 1)
        Array.Reverse(cm_vrs_PunFor, 0, cm_vrs_VertNum - 1)
        ' The grid is refilled without setting m_DisattivaEvento, unlike in bt_scapro_Click.
        AggiornaControlliGrigliaVersante()

        RidisegnaTutto()
        ' The view is refitted after the redraw, because the geometry may now lie outside the
        ' previous view.
        cad_cm.CadVistaOttimizza()
    End Sub

    ''' <summary>
    ''' Scales every profile vertex about the origin by the factor in num_cspro; for example, a
    ''' factor of 2 moves (10, 5) to (20, 10).
    ''' </summary>
    Private Sub bt_scapro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_scapro.Click
        If m_DisattivaEvento Then Exit Sub
        Dim cs As Double = num_cspro.NumValore
        ' A zero or negative factor would collapse or mirror the profile, so it is refused with a
        ' warning and nothing changes.
        If cs <= 0.0 Then
            MessageBox.Show("Coefficiente di scala negativo o nullo.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        For i As Integer = 0 To cm_vrs_VertNum - 1
            cm_vrs_VertX(i) = cs * cm_vrs_VertX(i)
            cm_vrs_VertZ(i) = cs * cm_vrs_VertZ(i)
        Next

        m_DisattivaEvento = True
        ' The grid is refilled with events suppressed, so writing the scaled values into its cells
        ' is not taken as a user edit.
        AggiornaControlliGrigliaVersante()
        m_DisattivaEvento = False

        RidisegnaTutto()
        cad_cm.CadVistaOttimizza()
    End Sub

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        ' The report is built by passing CreaRelazioneCadutaMassi as a callback to the shared save
        ' routine, which drives the save dialog.
        g_dp.ProgSalvaRelazione(SaveFileDialog1, AddressOf CreaRelazioneCadutaMassi, True, True, "")
    End Sub

    Private Sub OttimizzaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OttimizzaToolStripMenuItem.Click
        cad_cm.CadVistaOttimizza()
    End Sub

    Private Sub RidisegnaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RidisegnaToolStripMenuItem.Click
        RidisegnaTutto()
    End Sub

    Private Sub SalvaDisegnoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalvaDisegnoToolStripMenuItem.Click
        ' SaveFileDialog1 is shared by every export, so the filter, index and extension are reset
        ' here for JPEG each time.
        SaveFileDialog1.Filter = "File GeoRocce (*.jpg )|*.jpg|Tutti i file (*.*)|*.*"
        SaveFileDialog1.FilterIndex = 1
        SaveFileDialog1.DefaultExt = "jpg"
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The image is disposed after saving, even when the save fails, so its GDI+ bitmap is
            ' released without waiting for garbage collection.
            Dim im As Drawing.Bitmap = cad_cm.CadImmagineBitmap(1000)
            Try
                im.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Jpeg)
            Finally
                im.Dispose()
            End Try
        End If
    End Sub

    Private Sub SalvadxfToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalvadxfToolStripMenuItem.Click
        Dim opt As New OmniaIS.Cad.OpzEsportaDxf
        ' Hatch fills are left out of every DXF export in this file.
        opt.EsportaRetini = False
        g_dp.ProgSalvaDXF(SaveFileDialog1, cad_cm, opt)
    End Sub

    ''' <summary>
    ''' Exports a fresh drawing rather than cad_cm, rebuilt from the profile, forest, disgaggi and
    ''' barriers only. Trajectory layers and anything else on screen are therefore not written.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click

        Dim opt As New OmniaIS.Cad.OpzEsportaDxf
        opt.EsportaRetini = False

        Dim cadaddizionale As New OmniaIS.CadDisegno
        DisegnaProfilo(cadaddizionale, True)
        DisegnaForesta(cadaddizionale, True)
        DisegnaDisgaggi(cadaddizionale)
        DisegnaBarriere(cadaddizionale)

        g_dp.ProgSalvaDXF(SaveFileDialog1, cadaddizionale, opt)

    End Sub

    Private Sub SalvadxfproToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalvadxfproToolStripMenuItem.Click

        Dim opt As New OmniaIS.Cad.OpzEsportaDxf
        opt.EsportaRetini = False

        Dim cadaddizionale As New OmniaIS.CadDisegno
        ' The Profilo layer is created before DisegnaProfilo runs on the new empty drawing, so the
        ' profile lands on that named layer. This export holds the profile alone, drawn with the
        ' flag set to False, unlike the fuller export above.
        cadaddizionale.Livelli.Crea("Profilo", True)
        DisegnaProfilo(cadaddizionale, False)

        g_dp.ProgSalvaDXF(SaveFileDialog1, cadaddizionale, opt)

    End Sub
End Class
