' Event handlers of the CadutaMassi form turn user edits into writes on the form's cm_ arrays and
' scalars, and most of them then call RidisegnaTutto. Numeric fields use the two-step OmniaIS
' CtrNumero protocol: the ISNumTextChanging handler accepts or rejects e.ValoreNuovo through
' e.ConsentiModifica, and for most fields it also stores the value into the slot picked by a list
' or combo selection. Most handlers return early while m_DisattivaEvento is set. Code that
' refreshes controls from the model raises that flag around the refresh, so the refresh does not
' loop back into these handlers. Buttons call EseguiCalcolo, set the cm_tr_ playback fields,
' import a profile from DXF, add and remove barriers, and pick drawing colours.
Option Strict Off
Option Explicit On
Imports OmniaIS

Partial Public Class CadutaMassi
    Inherits System.Windows.Forms.Form

    Private Sub c_M_x_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_M_x.ISNumTextChanging
        ' The flag is set while controls are being filled from the model; returning here keeps
        ' that programmatic refresh from writing back into cm_zd_X0 and redrawing once per field.
        If m_DisattivaEvento = True Then Exit Sub
        Dim ind As Integer
        ind = c_M_lis.SelectedIndex
        ' An index of -1 means no entry is selected in c_M_lis, so there is no slot to write; the
        ' handler leaves without accepting the edit and without touching any array.
        If ind < 0 Then Exit Sub
        e.ConsentiModifica = True
        ' The list position is used directly as the index into every cm_zd_ array, so the order of
        ' c_M_lis must match the order of the arrays.
        cm_zd_X0(ind) = e.ValoreNuovo
        RidisegnaTutto()
    End Sub
    ''' <summary>
    ''' This follows the same flow as the X handler, but the vertical value goes to cm_zd_Z0,
    ''' because the model stores its second coordinate as Z.
    ''' </summary>
    Private Sub c_M_y_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_M_y.ISNumTextChanging
        If m_DisattivaEvento = True Then Exit Sub
        Dim ind As Integer
        ind = c_M_lis.SelectedIndex
        If ind < 0 Then Exit Sub
        e.ConsentiModifica = True
        cm_zd_Z0(ind) = e.ValoreNuovo
        RidisegnaTutto()
    End Sub
    ''' <summary>
    ''' This is the second endpoint of the selected entry, held in cm_zd_X1 and cm_zd_Z1. This
    ''' control and c_M_yi are disabled whenever cb_disg_puntiforme is checked.
    ''' </summary>
    Private Sub c_M_xi_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_M_xi.ISNumTextChanging
        If m_DisattivaEvento = True Then Exit Sub
        Dim ind As Integer
        ind = c_M_lis.SelectedIndex
        If ind < 0 Then Exit Sub
        e.ConsentiModifica = True
        cm_zd_X1(ind) = e.ValoreNuovo
        RidisegnaTutto()
    End Sub
    Private Sub c_M_yi_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_M_yi.ISNumTextChanging
        If m_DisattivaEvento = True Then Exit Sub
        Dim ind As Integer
        ind = c_M_lis.SelectedIndex
        If ind < 0 Then Exit Sub
        e.ConsentiModifica = True
        cm_zd_Z1(ind) = e.ValoreNuovo
        RidisegnaTutto()
    End Sub
    ''' <summary>
    ''' Velocity edits accept any sign and store the value. Unlike the coordinate and diameter
    ''' handlers, they do not call RidisegnaTutto.
    ''' </summary>
    Private Sub c_M_Vh_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_M_Vh.ISNumTextChanging
        'modifica velocita
        If m_DisattivaEvento = True Then Exit Sub
        Dim ind As Integer
        ind = c_M_lis.SelectedIndex
        If ind < 0 Then Exit Sub
        e.ConsentiModifica = True
        cm_zd_di_velH(ind) = e.ValoreNuovo
    End Sub
    Private Sub c_M_Vv_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_M_Vv.ISNumTextChanging
        'modifica velocita
        If m_DisattivaEvento = True Then Exit Sub
        Dim ind As Integer
        ind = c_M_lis.SelectedIndex
        If ind < 0 Then Exit Sub
        e.ConsentiModifica = True
        cm_zd_di_velV(ind) = e.ValoreNuovo
    End Sub
    ''' <summary>
    ''' Deviation fields reject negative values: -0.5, for example, sets ConsentiModifica to False
    ''' and leaves the array unchanged. Zero is accepted.
    ''' </summary>
    Private Sub c_M_Vh_sdv_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_M_Vh_sdv.ISNumTextChanging
        'modifica velocita
        If m_DisattivaEvento = True Then Exit Sub
        Dim ind As Integer
        ind = c_M_lis.SelectedIndex
        If ind < 0 Then Exit Sub
        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
            Exit Sub
        End If
        e.ConsentiModifica = True
        cm_zd_di_velH_Sdev(ind) = e.ValoreNuovo
    End Sub
    Private Sub c_M_Vv_sdv_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_M_Vv_sdv.ISNumTextChanging
        'modifica velocita
        If m_DisattivaEvento = True Then Exit Sub
        Dim ind As Integer
        ind = c_M_lis.SelectedIndex
        If ind < 0 Then Exit Sub
        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
            Exit Sub
        End If
        e.ConsentiModifica = True
        cm_zd_di_velV_Sdev(ind) = e.ValoreNuovo
    End Sub
    ''' <summary>
    ''' The same non-negative rule applies here: 0 passes and any negative value is refused. No
    ''' redraw follows.
    ''' </summary>
    Private Sub c_M_P_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_M_P.ISNumTextChanging
        'modifica pt volume perso
        If m_DisattivaEvento = True Then Exit Sub
        Dim ind As Integer
        ind = c_M_lis.SelectedIndex
        If ind < 0 Then Exit Sub
        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
            Exit Sub
        End If
        e.ConsentiModifica = True
        cm_zd_di_pv(ind) = e.ValoreNuovo
    End Sub
    Private Sub c_M_Di_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_M_Di.ISNumTextChanging
        'modifica diametro
        If m_DisattivaEvento = True Then Exit Sub
        Dim ind As Integer
        ind = c_M_lis.SelectedIndex
        If ind < 0 Then Exit Sub
        ' This repeats the guard above. Diameter is the only non-negative field in this file whose
        ' handler also redraws.
        If m_DisattivaEvento = True Then Exit Sub
        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
            Exit Sub
        End If
        e.ConsentiModifica = True
        cm_zd_di_d(ind) = e.ValoreNuovo
        RidisegnaTutto()
    End Sub
    Private Sub c_M_Di_sdv_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_M_Di_sdv.ISNumTextChanging
        'modifica sdv diametro
        If m_DisattivaEvento = True Then Exit Sub
        Dim ind As Integer
        ind = c_M_lis.SelectedIndex
        If ind < 0 Then Exit Sub
        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
            Exit Sub
        End If
        e.ConsentiModifica = True
        cm_zd_di_d_Sdev(ind) = e.ValoreNuovo
    End Sub
    ''' <summary>
    ''' Only counts from 1 to 4999 inclusive are accepted. The raw Double is compared before any
    ''' conversion, so 0.7 and 4999.2 are both rejected.
    ''' </summary>
    Private Sub c_M_num_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_M_num.ISNumTextChanging
        If m_DisattivaEvento = True Then Exit Sub
        Dim ind As Integer
        ind = c_M_lis.SelectedIndex
        If ind < 0 Then Exit Sub
        If e.ValoreNuovo < 1 Then
            e.ConsentiModifica = False
            Exit Sub
        End If
        If e.ValoreNuovo > 4999 Then
            e.ConsentiModifica = False
            Exit Sub
        End If
        e.ConsentiModifica = True
        ' CInt rounds to the nearest integer with ties to even, so 1.5 stores 2, 2.5 stores 2 and
        ' 3.5 stores 4. The stored count can therefore differ from a fractional value shown in the
        ' control.
        cm_zd_di_num(ind) = CInt(e.ValoreNuovo)
    End Sub
    ''' <summary>
    ''' The checkbox maps to cm_zd_tipo of the selected entry: checked gives 0 and unchecked gives
    ''' 1.
    ''' </summary>
    Private Sub cb_disg_puntiforme_CheckedChanged(sender As Object, e As EventArgs) Handles cb_disg_puntiforme.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub
        Dim ind As Integer
        ind = c_M_lis.SelectedIndex
        If ind < 0 Then Exit Sub
        If m_DisattivaEvento = True Then Exit Sub
        If cb_disg_puntiforme.Checked = True Then
            cm_zd_tipo(ind) = 0
        Else
            cm_zd_tipo(ind) = 1
        End If
        ' The second-endpoint fields are enabled only when cm_zd_tipo is 1. Their stored values
        ' are not cleared when they are disabled.
        c_M_xi.Enabled = Not cb_disg_puntiforme.Checked
        c_M_yi.Enabled = Not cb_disg_puntiforme.Checked
        RidisegnaTutto()
    End Sub
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' The order matters here. ControllaVersante runs first, then EseguiCalcolo(Me), and only
        ' afterwards do the three result controls receive whatever cm_cin_rm holds after that
        ' call.
        ControllaVersante()
        Call EseguiCalcolo(Me)
        c_ristra.MasDati = cm_cin_rm
        c_risbar.MasDati = cm_cin_rm
        c_rissez.MasDati = cm_cin_rm
        RidisegnaTutto()
        ' Focus moves to Button13, whose handler resets and starts the playback state.
        Button13.Focus()
    End Sub
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        ControllaVersante()
        RidisegnaTutto()
        ' cm_tr_dt is the model time advanced per timer interval, scaled by cm_tr_sc. For example,
        ' an interval of 50 with cm_tr_sc = 2 gives 50 / 1000 * 2 = 0.1.
        Timer1.Interval = 50
        cm_tr_dt = Timer1.Interval / 1000 * cm_tr_sc
        cm_tr_tMax = 0
        ' When cm_cin_rm holds no result, the end time stays 0.
        If cm_cin_rm IsNot Nothing Then cm_tr_tMax = cm_cin_rm.TempoMassimo(False)
        ' Time and index counters restart from zero on every press, so a second press rewinds
        ' rather than resumes.
        cm_tr_t = 0
        cm_tr_ir = 0
        ' This handler only raises the flag; it does not enable Timer1 itself.
        cm_tr_avvio = True
    End Sub
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        ' Only the flag is cleared; cm_tr_t and cm_tr_ir keep their values.
        cm_tr_avvio = False
    End Sub
    ''' <summary>
    ''' Only strictly positive factors are accepted. In this file the new factor reaches cm_tr_dt
    ''' only when Button13_Click next computes it. This handler has no m_DisattivaEvento guard, so
    ''' programmatic changes to c_rall also set cm_tr_sc.
    ''' </summary>
    Private Sub c_rall_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_rall.ISNumTextChanging
        If e.ValoreNuovo > 0 Then
            e.ConsentiModifica = True
            cm_tr_sc = e.ValoreNuovo
        Else
            e.ConsentiModifica = False
        End If
    End Sub
    Private Sub cb_audio_CheckedChanged(sender As Object, e As EventArgs) Handles cb_audio.CheckedChanged
        'modifica audio
        If m_DisattivaEvento = True Then Exit Sub
        cm_audio = cb_audio.Checked
        RidisegnaTutto()
    End Sub
    ''' <summary>
    ''' This replaces the profile arrays cm_vrs_VertX and cm_vrs_VertZ with the vertices of the
    ''' first 2D polyline in a DXF file chosen through OpenFileDialog1. The information message is
    ''' shown before the file dialog on every use.
    ''' </summary>
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        If m_DisattivaEvento = True Then Exit Sub
        MessageBox.Show("Selezionare file "".dxf"" contenenti una sola polilinea salvata in formato ""dxf 2000""", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Dim doc As New DXFLettoreGeometria
        ' A False return from ProgApriDXF ends the import with a warning and leaves the existing
        ' profile untouched.
        If g_dp.ProgApriDXF(OpenFileDialog1, doc, False) = False Then
            MessageBox.Show("Errore nella lettura del file .dxf...", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' Only Polilinee2D(0) is read and any further polylines are ignored. If there are none,
        ' the warning is shown and the old profile stays.
        If doc.Polilinee2D.Count > 0 Then
            ' The count is reset and rebuilt one vertex at a time. Entries from a longer earlier
            ' profile remain in the arrays past the new count, but they lie outside
            ' cm_vrs_VertNum.
            cm_vrs_VertNum = 0
            For i = 0 To doc.Polilinee2D(0).NumVertici - 1
                cm_vrs_VertNum = cm_vrs_VertNum + 1
                cm_vrs_VertX(cm_vrs_VertNum - 1) = doc.Polilinee2D(0).Vertice(i).x
                ' The drawing's Y coordinate becomes the profile's Z.
                cm_vrs_VertZ(cm_vrs_VertNum - 1) = doc.Polilinee2D(0).Vertice(i).y
            Next
        Else
            MessageBox.Show("Polilinea non trovata...", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' The flag is raised so the grid refresh cannot re-enter handlers that write back. The
        ' redraw and CadVistaOttimizza then run with the flag cleared.
        m_DisattivaEvento = True
        AggiornaControlliGrigliaVersante()
        m_DisattivaEvento = False
        RidisegnaTutto()
        cad_cm.CadVistaOttimizza()
    End Sub
    ''' <summary>
    ''' Each radio button passes its own index to ControllaRbBar on every CheckedChanged, including
    ''' when it is being unchecked.
    ''' </summary>
    Private Sub rb_bar_tipo_0_CheckedChanged(sender As Object, e As EventArgs) Handles rb_bar_tipo_0.CheckedChanged
        'modifica caduta massi
        If m_DisattivaEvento = True Then Exit Sub
        ControllaRbBar(0)
    End Sub
    Private Sub rb_bar_tipo_1_CheckedChanged(sender As Object, e As EventArgs) Handles rb_bar_tipo_1.CheckedChanged
        'modifica caduta massi
        If m_DisattivaEvento = True Then Exit Sub
        ControllaRbBar(1)
    End Sub
    Private Sub rb_bar_tipo_2_CheckedChanged(sender As Object, e As EventArgs) Handles rb_bar_tipo_2.CheckedChanged
        'modifica caduta massi
        If m_DisattivaEvento = True Then Exit Sub
        ControllaRbBar(2)
    End Sub
    ''' <summary>
    ''' This sets cm_bar_tipo and the six cm_bar_ coefficients from a preset, and enables the six
    ''' c_bar_ inputs only in case 2. All inputs are disabled first, so cases 0 and 1 leave them
    ''' read-only. An index outside 0 to 2 disables the inputs and changes no value.
    ''' </summary>
    Private Sub ControllaRbBar(ind As Integer)
        c_bar_Rn.Enabled = False
        c_bar_Rt.Enabled = False
        c_bar_De.Enabled = False
        c_bar_Rn_sdv.Enabled = False
        c_bar_Rt_sdv.Enabled = False
        c_bar_De_sdv.Enabled = False
        Select Case ind
            ' Case 0 sets all six coefficients to zero.
            Case 0
                cm_bar_tipo = 0
                cm_bar_Rn = 0
                cm_bar_Rt = 0
                cm_bar_De = 0
                cm_bar_Rn_Sdv = 0
                cm_bar_Rt_Sdv = 0
                cm_bar_De_Sdv = 0
            ' Case 1 sets Rn and Rt to 1 and the other four coefficients to 0.
            Case 1
                cm_bar_tipo = 1
                cm_bar_Rn = 1
                cm_bar_Rt = 1
                cm_bar_De = 0
                cm_bar_Rn_Sdv = 0
                cm_bar_Rt_Sdv = 0
                cm_bar_De_Sdv = 0
            ' Case 2 copies the current NumValore of each control, so values typed before an
            ' earlier switch to case 0 or 1 are reused.
            Case 2
                cm_bar_tipo = 2
                cm_bar_Rn = c_bar_Rn.NumValore
                cm_bar_Rt = c_bar_Rt.NumValore
                cm_bar_De = c_bar_De.NumValore
                cm_bar_Rn_Sdv = c_bar_Rn_sdv.NumValore
                cm_bar_Rt_Sdv = c_bar_Rt_sdv.NumValore
                cm_bar_De_Sdv = c_bar_De_sdv.NumValore
                c_bar_Rn.Enabled = True
                c_bar_Rt.Enabled = True
                c_bar_De.Enabled = True
                c_bar_Rn_sdv.Enabled = True
                c_bar_Rt_sdv.Enabled = True
                c_bar_De_sdv.Enabled = True
        End Select

    End Sub
    ''' <summary>
    ''' A new barrier is written into slot cm_bar_num, which becomes part of the set only when the
    ''' counter is incremented at the end. The insert is refused once cm_bar_num reaches DIM007.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        'inserisci barriera
        If cm_bar_num >= DIM007 Then
            MessageBox.Show("Raggiunto il numero massimo di zone di barriere.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim dx As Double
        dx = 0
        ' Each later barrier copies the previous one shifted 50 to the right in X with its Z
        ' values unchanged; a previous X0 of 1200, for example, gives 1250.
        If cm_bar_num > 0 Then
            dx = 50
            cm_bar_X0(cm_bar_num) = cm_bar_X0(cm_bar_num - 1) + dx
            cm_bar_Z0(cm_bar_num) = cm_bar_Z0(cm_bar_num - 1)
            cm_bar_X1(cm_bar_num) = cm_bar_X1(cm_bar_num - 1) + dx
            cm_bar_Z1(cm_bar_num) = cm_bar_Z1(cm_bar_num - 1)
        Else
            ' The first barrier is placed 100 left of the last profile point, rising 300 in Z
            ' from it.
            cm_bar_X0(cm_bar_num) = cm_vrs_VertX(cm_vrs_VertNum - 1) - 100
            cm_bar_Z0(cm_bar_num) = cm_vrs_VertZ(cm_vrs_VertNum - 1)
            cm_bar_X1(cm_bar_num) = cm_vrs_VertX(cm_vrs_VertNum - 1) - 100
            cm_bar_Z1(cm_bar_num) = cm_vrs_VertZ(cm_vrs_VertNum - 1) + 300
        End If
        ' The label uses the zero-based slot number, so the first barrier is named "barriera 0".
        cm_bar_desc(cm_bar_num) = "barriera " & cm_bar_num.ToString
        ' These fixed defaults are written into the new slot of every per-barrier array before the
        ' count grows.
        cm_bar_cat_Sel(cm_bar_num) = 500000
        cm_bar_cat_Mel(cm_bar_num) = 1500000
        cm_bar_pzs(cm_bar_num) = 0.75
        cm_bar_cs0(cm_bar_num) = 0.75
        cm_bar_cs1(cm_bar_num) = 0.25
        cm_bar_veri(cm_bar_num) = 0
        cm_bar_ifs(cm_bar_num) = 0
        cm_bar_num = cm_bar_num + 1
        AggiornaControlliGrigliaBarriere()
        RidisegnaTutto()
    End Sub
    ''' <summary>
    ''' This removes the barrier selected in CtrGri_bar, or the last one when no row is selected.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        'cancella ultima barriera
        If cm_bar_num >= 1 Then
            Dim ri As Integer
            ' Starting at cm_bar_num makes the shift loop below empty, so when there is no
            ' selection only the counter drops.
            ri = cm_bar_num
            If CtrGri_bar.GriSelRig >= 0 Then ri = CtrGri_bar.GriSelRig
            ' Every later barrier is shifted down one slot across all twelve parallel arrays. For
            ' example, with 3 barriers and row 1 selected, slot 2 is copied into slot 1 and the
            ' count becomes 2. Any new per-barrier array must be shifted here as well.
            For i = ri To cm_bar_num - 2
                cm_bar_X0(i) = cm_bar_X0(i + 1)
                cm_bar_Z0(i) = cm_bar_Z0(i + 1)
                cm_bar_X1(i) = cm_bar_X1(i + 1)
                cm_bar_Z1(i) = cm_bar_Z1(i + 1)
                cm_bar_desc(i) = cm_bar_desc(i + 1)
                cm_bar_cat_Sel(i) = cm_bar_cat_Sel(i + 1)
                cm_bar_cat_Mel(i) = cm_bar_cat_Mel(i + 1)
                cm_bar_pzs(i) = cm_bar_pzs(i + 1)
                cm_bar_cs0(i) = cm_bar_cs0(i + 1)
                cm_bar_cs1(i) = cm_bar_cs1(i + 1)
                cm_bar_veri(i) = cm_bar_veri(i + 1)
                cm_bar_ifs(i) = cm_bar_ifs(i + 1)
            Next
            cm_bar_num = cm_bar_num - 1
        End If
        ' The grid and the drawing are refreshed even when there was no barrier to remove.
        AggiornaControlliGrigliaBarriere()
        RidisegnaTutto()
    End Sub
    ''' <summary>
    ''' These display-option handlers change no stored data; they only trigger a redraw.
    ''' </summary>
    Private Sub rb_dtra_null_CheckedChanged(sender As Object, e As EventArgs) Handles rb_dtra_null.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub
        RidisegnaTutto()
    End Sub
    Private Sub rb_dtra_ene_CheckedChanged(sender As Object, e As EventArgs) Handles rb_dtra_ene.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub
        RidisegnaTutto()
    End Sub
    Private Sub rb_dtra_vel_CheckedChanged(sender As Object, e As EventArgs) Handles rb_dtra_vel.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub
        RidisegnaTutto()
    End Sub
    Private Sub rb_dtra_dori_CheckedChanged(sender As Object, e As EventArgs) Handles rb_dtra_dori.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub
        RidisegnaTutto()
    End Sub
    Private Sub cb_ris_enCin_CheckedChanged(sender As Object, e As EventArgs) Handles cb_ris_enCin.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub
        RidisegnaTutto()
    End Sub
    Private Sub cb_ris_velo_CheckedChanged(sender As Object, e As EventArgs) Handles cb_ris_velo.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub
        RidisegnaTutto()
    End Sub
    Private Sub cb_ris_alPro_CheckedChanged(sender As Object, e As EventArgs) Handles cb_ris_alPro.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub
        RidisegnaTutto()
    End Sub
    Private Sub cb_ris_nuMas_CheckedChanged(sender As Object, e As EventArgs) Handles cb_ris_nuMas.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub
        RidisegnaTutto()
    End Sub
    Private Sub AvviaAnalisiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AvviaAnalisiToolStripMenuItem.Click
        ' The menu entry reuses Button5_Click, so the menu item and the button run the same
        ' sequence.
        Button5_Click(sender, e)
    End Sub
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        'col sfondo
        Dim frmx As FrmColore
        frmx = New FrmColore
        frmx.ColColore = cad_cm.CadColoreSfondo
        If frmx.ShowDialog = DialogResult.OK Then
            cad_cm.CadColoreSfondo = frmx.ColColore
            lb_col_sfondo.BackColor = frmx.ColColore
        End If
        ' Dispose runs whatever the dialog result, because a form shown with ShowDialog is not
        ' disposed when it closes.
        frmx.Dispose()
    End Sub
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        'col bar
        Dim frmx As FrmColore
        frmx = New FrmColore
        ' cm_col_bar is only a stored value, so the RidisegnaTutto call after the dialog is what
        ' brings it onto the drawing.
        frmx.ColColore = cm_col_bar
        If frmx.ShowDialog = DialogResult.OK Then
            cm_col_bar = frmx.ColColore
            lb_col_bar.BackColor = frmx.ColColore
        End If
        frmx.Dispose()
        RidisegnaTutto()
    End Sub
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        'col bar sup
        Dim frmx As FrmColore
        frmx = New FrmColore
        frmx.ColColore = cm_col_barsup
        If frmx.ShowDialog = DialogResult.OK Then
            cm_col_barsup = frmx.ColColore
            lb_col_barsup.BackColor = frmx.ColColore
        End If
        frmx.Dispose()
        RidisegnaTutto()
    End Sub
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        'col traiett max
        Dim frmx As FrmColore
        frmx = New FrmColore
        frmx.ColColore = cm_col_traMax
        If frmx.ShowDialog = DialogResult.OK Then
            cm_col_traMax = frmx.ColColore
            lb_col_traMax.BackColor = frmx.ColColore
        End If
        frmx.Dispose()
        RidisegnaTutto()
    End Sub
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        'col traiett min
        Dim frmx As FrmColore
        frmx = New FrmColore
        frmx.ColColore = cm_col_traMin
        If frmx.ShowDialog = DialogResult.OK Then
            cm_col_traMin = frmx.ColColore
            lb_col_traMin.BackColor = frmx.ColColore
        End If
        frmx.Dispose()
        RidisegnaTutto()
    End Sub
    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        'col ener max
        Dim frmx As FrmColore
        frmx = New FrmColore
        ' The cm_col_graf colours are tied to the lb_col_ener labels: Max, Min and Media map to
        ' enerMax, enerMin and enerMed.
        frmx.ColColore = cm_col_grafMax
        If frmx.ShowDialog = DialogResult.OK Then
            cm_col_grafMax = frmx.ColColore
            lb_col_enerMax.BackColor = frmx.ColColore
        End If
        frmx.Dispose()
        RidisegnaTutto()
    End Sub
    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        'col ener min
        Dim frmx As FrmColore
        frmx = New FrmColore
        frmx.ColColore = cm_col_grafMin
        If frmx.ShowDialog = DialogResult.OK Then
            cm_col_grafMin = frmx.ColColore
            lb_col_enerMin.BackColor = frmx.ColColore
        End If
        frmx.Dispose()
        RidisegnaTutto()
    End Sub
    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        'col ener med
        Dim frmx As FrmColore
        frmx = New FrmColore
        frmx.ColColore = cm_col_grafMedia
        If frmx.ShowDialog = DialogResult.OK Then
            cm_col_grafMedia = frmx.ColColore
            lb_col_enerMed.BackColor = frmx.ColColore
        End If
        frmx.Dispose()
        RidisegnaTutto()
    End Sub
    Private Sub cb_carter_CheckedChanged_1(sender As Object, e As EventArgs) Handles cb_carter.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub
        RidisegnaTutto()
    End Sub
    Private Sub cb_traiett_CheckedChanged(sender As Object, e As EventArgs) Handles cb_traiett.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub
        RidisegnaTutto()
    End Sub
    ''' <summary>
    ''' Despite its name, this handler is wired to cb_spostVert; like the others, it only redraws.
    ''' </summary>
    Private Sub cb_assi_CheckedChanged(sender As Object, e As EventArgs) Handles cb_spostVert.CheckedChanged
        If m_DisattivaEvento = True Then Exit Sub
        RidisegnaTutto()
    End Sub
    ''' <summary>
    ''' Choosing another entry in c_bar_fs runs AggiornaTuttoCM under the flag, so any control
    ''' updates it makes cannot re-enter the handlers below and write back.
    ''' </summary>
    Private Sub c_bar_fs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_bar_fs.SelectedIndexChanged
        'aggiorna barriere
        If m_DisattivaEvento = True Then Exit Sub
        m_DisattivaEvento = True
        AggiornaTuttoCM()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Description edits are stored immediately for the selected entry ic. The full refresh then
    ''' runs under the flag, so any write it makes to c_bar_fs_desc cannot call this handler again.
    ''' </summary>
    Private Sub c_bar_fs_desc_TextChanged(sender As Object, e As EventArgs) Handles c_bar_fs_desc.TextChanged
        'imposta modello barriere
        Dim ic As Integer
        If m_DisattivaEvento = True Then Exit Sub
        ic = c_bar_fs.SelectedIndex
        If ic < 0 Then Exit Sub
        cm_bar_fsb_desc(ic) = c_bar_fs_desc.Text
        m_DisattivaEvento = True
        AggiornaTuttoCM()
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Fields of the selected c_bar_fs entry use both events. Changing only validates and rejects
    ''' zero and negative values; the matching Changed handler reads NumValore and stores it into
    ''' the selected entry's cm_bar_fsb_ array.
    ''' </summary>
    Private Sub c_bar_fs_grt_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_bar_fs_grt.ISNumTextChanging
        'imposta modello barriere
        If m_DisattivaEvento = True Then Exit Sub
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False : Exit Sub
        Else
            e.ConsentiModifica = True
        End If
    End Sub
    ''' <summary>
    ''' The value is stored into cm_bar_fsb_dp at the index selected in c_bar_fs. With no selection
    ''' nothing is stored, and no redraw follows.
    ''' </summary>
    Private Sub c_bar_fs_grt_ISNumTextChanged(sender As Object, e As EventArgs) Handles c_bar_fs_grt.ISNumTextChanged
        Dim ic As Integer
        If m_DisattivaEvento = True Then Exit Sub
        ic = c_bar_fs.SelectedIndex
        If ic < 0 Then Exit Sub
        cm_bar_fsb_dp(ic) = c_bar_fs_grt.NumValore
    End Sub
    ''' <summary>
    ''' The remaining pairs repeat this split, each with its own control and array. Control suffixes
    ''' do not match array suffixes letter for letter, so check the Changed handler when tracing a
    ''' value.
    ''' </summary>
    Private Sub c_bar_fs_gdb_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_bar_fs_gdb.ISNumTextChanging
        'imposta modello barriere
        If m_DisattivaEvento = True Then Exit Sub
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False : Exit Sub
        Else
            e.ConsentiModifica = True
        End If
    End Sub
    Private Sub c_bar_fs_gdb_ISNumTextChanged(sender As Object, e As EventArgs) Handles c_bar_fs_gdb.ISNumTextChanged
        Dim ic As Integer
        If m_DisattivaEvento = True Then Exit Sub
        ic = c_bar_fs.SelectedIndex
        If ic < 0 Then Exit Sub
        cm_bar_fsb_rb(ic) = c_bar_fs_gdb.NumValore
    End Sub
    Private Sub c_bar_fs_gvb_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_bar_fs_gvb.ISNumTextChanging
        'imposta modello barriere
        If m_DisattivaEvento = True Then Exit Sub
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False : Exit Sub
        Else
            e.ConsentiModifica = True
        End If
    End Sub
    Private Sub c_bar_fs_gvb_ISNumTextChanged(sender As Object, e As EventArgs) Handles c_bar_fs_gvb.ISNumTextChanged
        Dim ic As Integer
        If m_DisattivaEvento = True Then Exit Sub
        ic = c_bar_fs.SelectedIndex
        If ic < 0 Then Exit Sub
        cm_bar_fsb_vo(ic) = c_bar_fs_gvb.NumValore
    End Sub
    Private Sub c_bar_fs_gpb_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_bar_fs_gpb.ISNumTextChanging
        'imposta modello barriere
        If m_DisattivaEvento = True Then Exit Sub
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False : Exit Sub
        Else
            e.ConsentiModifica = True
        End If
    End Sub
    ''' <summary>
    ''' This writes cm_bar_fsb_ga. Like every Changed handler here, it calls neither RidisegnaTutto
    ''' nor AggiornaTuttoCM, so other controls and the drawing do not update at this point.
    ''' </summary>
    Private Sub c_bar_fs_gpb_ISNumTextChanged(sender As Object, e As EventArgs) Handles c_bar_fs_gpb.ISNumTextChanged
        Dim ic As Integer
        If m_DisattivaEvento = True Then Exit Sub
        ic = c_bar_fs.SelectedIndex
        If ic < 0 Then Exit Sub
        cm_bar_fsb_ga(ic) = c_bar_fs_gpb.NumValore
    End Sub
    Private Sub c_bar_fs_gmo_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_bar_fs_gmo.ISNumTextChanging
        'imposta modello barriere
        If m_DisattivaEvento = True Then Exit Sub
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False : Exit Sub
        Else
            e.ConsentiModifica = True
        End If
    End Sub
    Private Sub c_bar_fs_gmo_ISNumTextChanged(sender As Object, e As EventArgs) Handles c_bar_fs_gmo.ISNumTextChanged
        Dim ic As Integer
        If m_DisattivaEvento = True Then Exit Sub
        ic = c_bar_fs.SelectedIndex
        If ic < 0 Then Exit Sub
        cm_bar_fsb_tr(ic) = c_bar_fs_gmo.NumValore
    End Sub
    Private Sub c_bar_fs_gei_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_bar_fs_gei.ISNumTextChanging
        'imposta modello barriere
        If m_DisattivaEvento = True Then Exit Sub
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False : Exit Sub
        Else
            e.ConsentiModifica = True
        End If
    End Sub
    Private Sub c_bar_fs_gei_ISNumTextChanged(sender As Object, e As EventArgs) Handles c_bar_fs_gei.ISNumTextChanged
        Dim ic As Integer
        If m_DisattivaEvento = True Then Exit Sub
        ic = c_bar_fs.SelectedIndex
        If ic < 0 Then Exit Sub
        cm_bar_fsb_r(ic) = c_bar_fs_gei.NumValore
    End Sub
    Private Sub c_bar_fs_gba_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_bar_fs_gba.ISNumTextChanging
        'imposta modello barriere
        If m_DisattivaEvento = True Then Exit Sub
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False : Exit Sub
        Else
            e.ConsentiModifica = True
        End If
    End Sub
    ''' <summary>
    ''' A positive value checked in the Changing handler above ends up in cm_bar_fsb_h for the entry
    ''' selected in c_bar_fs.
    ''' </summary>
    Private Sub c_bar_fs_gba_ISNumTextChanged(sender As Object, e As EventArgs) Handles c_bar_fs_gba.ISNumTextChanged
        Dim ic As Integer
        If m_DisattivaEvento = True Then Exit Sub
        ic = c_bar_fs.SelectedIndex
        If ic < 0 Then Exit Sub
        cm_bar_fsb_h(ic) = c_bar_fs_gba.NumValore
    End Sub
    Private Sub c_bar_fs_gbr_ISNumTextChanging(sender As Object, e As OmniaIS.CtrNumero.ISNumTextChangingEventArgs) Handles c_bar_fs_gbr.ISNumTextChanging
        'imposta modello barriere
        If m_DisattivaEvento = True Then Exit Sub
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False : Exit Sub
        Else
            e.ConsentiModifica = True
        End If
    End Sub
    ''' <summary>
    ''' This last pair writes cm_bar_fsb_e. As with all the others, the edit is lost if nothing is
    ''' selected in c_bar_fs when Changed fires.
    ''' </summary>
    Private Sub c_bar_fs_gbr_ISNumTextChanged(sender As Object, e As EventArgs) Handles c_bar_fs_gbr.ISNumTextChanged
        Dim ic As Integer
        If m_DisattivaEvento = True Then Exit Sub
        ic = c_bar_fs.SelectedIndex
        If ic < 0 Then Exit Sub
        cm_bar_fsb_e(ic) = c_bar_fs_gbr.NumValore
    End Sub
End Class
