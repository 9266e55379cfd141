' Handles the form's keyboard shortcuts and fills its controls from the shared cm_ state. On load,
' the column panels are laid out first. ImpostaTuttoCM then gives each numeric control its
' quantity, rounding and unit, and AggiornaTuttoCM copies the stored cm_ values into the controls.
' Both run while m_DisattivaEvento is True, and the drawing is refreshed afterwards. Ctrl+A and
' Ctrl+Q run the analysis and hand cm_cin_rm to the three result controls; Ctrl+Q also resets the
' cm_tr_ fields and raises cm_tr_avvio. The zone list and the barrier factor list are rebuilt only
' when their item count differs from the stored count; otherwise they are relabelled in place, and
' an out-of-range selection falls back to the first item.
Imports CalroRia.Module1_grc
Imports OmniaIS

Partial Public Class CadutaMassi
    Inherits System.Windows.Forms.Form

    Private Sub CadutaMassi_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Only Ctrl+key combinations are handled; any other key press, or Ctrl with a key not
        ' listed below, does nothing here.
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.A
                    'Eseguo Analisi
                    Call ControllaVersante()
                    ' The order matters: ControllaVersante runs before EseguiCalcolo, and the
                    ' three result controls receive cm_cin_rm only after EseguiCalcolo returns.
                    ' RidisegnaTutto then redraws with them.
                    Call EseguiCalcolo(Me)
                    c_ristra.MasDati = cm_cin_rm
                    c_risbar.MasDati = cm_cin_rm
                    c_rissez.MasDati = cm_cin_rm
                    Call RidisegnaTutto()

                Case Keys.R
                    'Ridisegno
                    Call RidisegnaTutto()

                Case Keys.O
                    'Vista Ottimizza
                    cad_cm.CadVistaOttimizza()

                Case Keys.S
                    'Spsotamento Verticale
                    If cb_spostVert.Checked Then
                        ' Changing Checked from code raises the checkbox's CheckedChanged event,
                        ' just as a mouse click would.
                        cb_spostVert.Checked = False
                    Else
                        cb_spostVert.Checked = True
                    End If

                Case Keys.Q
                    'Esegui Calcolo e Avvia Trascinamento

                    Call ControllaVersante()
                    Call EseguiCalcolo(Me)
                    c_ristra.MasDati = cm_cin_rm
                    c_risbar.MasDati = cm_cin_rm
                    c_rissez.MasDati = cm_cin_rm
                    Call RidisegnaTutto()

                    'Avvio Dinamica

                    Timer1.Interval = 50
                    ' The step is derived from the interval set just above, so the interval must
                    ' be assigned first; 50 ms gives 0.05 s per tick, and with cm_tr_sc = 2 the
                    ' step becomes 0.1.
                    cm_tr_dt = Timer1.Interval / 1000 * cm_tr_sc
                    cm_tr_tMax = 0
                    ' With no analysis result, the maximum time stays 0 instead of dereferencing
                    ' Nothing.
                    If cm_cin_rm IsNot Nothing Then cm_tr_tMax = cm_cin_rm.TempoMassimo(False)
                    cm_tr_t = 0
                    cm_tr_ir = 0
                    ' The time and the index are reset to zero before the flag is raised, so the
                    ' run starts from the beginning each time Ctrl+Q is pressed.
                    cm_tr_avvio = True

            End Select
        End If


    End Sub
    Private Sub CadutaMassi_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Held True for the whole of the layout, ImpostaTuttoCM and AggiornaTuttoCM, and cleared
        ' only before the first redraw.
        m_DisattivaEvento = True

        'Disattivo avvio dinamica
        cm_tr_avvio = False

        'Impostazioni
        CtrPancolonna_dati1.Location = New Point(0, 0)
        ' The width is copied from the parent's client area and then anchored left and right, so
        ' each panel keeps filling its container when it is resized; the anchor flags are distinct
        ' bits, so + gives the same result as Or.
        CtrPancolonna_dati1.Width = CtrPancolonna_dati1.Parent.ClientRectangle.Width
        CtrPancolonna_dati1.Anchor = AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right
        CtrPancolonna_dati2.Location = New Point(0, 0)
        CtrPancolonna_dati2.Width = CtrPancolonna_dati2.Parent.ClientRectangle.Width
        CtrPancolonna_dati2.Anchor = AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right

        CtrPancolonna_ris.Location = New Point(0, 0)
        CtrPancolonna_ris.Width = CtrPancolonna_ris.Parent.ClientRectangle.Width
        CtrPancolonna_ris.Anchor = AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right
        CtrPancolonna_opz.Location = New Point(0, 0)
        CtrPancolonna_opz.Width = CtrPancolonna_opz.Parent.ClientRectangle.Width
        CtrPancolonna_opz.Anchor = AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right

        ' The controls receive their quantity, rounding and unit index here, before
        ' AggiornaTuttoCM writes values into them.
        Call ImpostaTuttoCM()
        Call AggiornaTuttoCM()

        m_DisattivaEvento = False

        Call RidisegnaTutto()

        cad_cm.CadVistaOttimizza(20)

    End Sub

    ''' <summary>
    ''' Each numeric control gets a physical quantity, Normal rounding and, for most of them, a unit
    ''' index into that quantity's unit list; the trailing comments name the unit chosen. Controls
    ''' set to Nessuna mostly get no unit index.
    ''' </summary>
    Public Sub ImpostaTuttoCM()

        c_M_x.NumGrandezza = UMisGrandezza.Lunghezza
        c_M_x.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_M_x.NumIndiceUnita = 1 'm

        c_M_y.NumGrandezza = UMisGrandezza.Lunghezza
        c_M_y.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_M_y.NumIndiceUnita = 1 'm

        c_M_xi.NumGrandezza = UMisGrandezza.Lunghezza
        c_M_xi.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_M_xi.NumIndiceUnita = 1 'm

        c_M_yi.NumGrandezza = UMisGrandezza.Lunghezza
        c_M_yi.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_M_yi.NumIndiceUnita = 1 'm

        c_M_Vh.NumGrandezza = UMisGrandezza.Velocita
        c_M_Vh.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_M_Vh.NumIndiceUnita = 2 'm/s

        c_M_Vv.NumGrandezza = UMisGrandezza.Velocita
        c_M_Vv.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_M_Vv.NumIndiceUnita = 2 'm/s

        c_M_Vh_sdv.NumGrandezza = UMisGrandezza.Velocita
        c_M_Vh_sdv.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_M_Vh_sdv.NumIndiceUnita = 2 'm/s

        c_M_Vv_sdv.NumGrandezza = UMisGrandezza.Velocita
        c_M_Vv_sdv.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_M_Vv_sdv.NumIndiceUnita = 2 'm/s

        c_ris_scivXtem.NumGrandezza = UMisGrandezza.Tempo
        c_ris_scivXtem.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_ris_scivXtem.NumIndiceUnita = 0 's

        c_ris_scivXdis.NumGrandezza = UMisGrandezza.Nessuna
        c_ris_scivXdis.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_ris_scivXdis.NumIndiceUnita = 2 'm

        c_ris_scivXvel.NumGrandezza = UMisGrandezza.Velocita
        c_ris_scivXvel.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_ris_scivXvel.NumIndiceUnita = 2 'm/s

        c_ris_stopXvel.NumGrandezza = UMisGrandezza.Velocita
        c_ris_stopXvel.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_ris_stopXvel.NumIndiceUnita = 2 'm/s

        c_ris_stopXen.NumGrandezza = UMisGrandezza.Nessuna
        c_ris_stopXen.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale

        num_cspro.NumGrandezza = UMisGrandezza.Nessuna
        num_cspro.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale


        c_ris_rnv_k.NumGrandezza = UMisGrandezza.Velocita
        c_ris_rnv_k.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_ris_rnv_k.NumIndiceUnita = 2 'm/s

        c_ris_rnm_k.NumGrandezza = UMisGrandezza.Massa
        c_ris_rnm_k.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_ris_rnm_k.NumIndiceUnita = 0 'kg

        c_oc_crsp_cff.NumGrandezza = UMisGrandezza.Velocita
        c_oc_crsp_cff.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_oc_crsp_cff.NumIndiceUnita = 2 'm/s

        c_oc_crsp_csf.NumGrandezza = UMisGrandezza.Velocita
        c_oc_crsp_csf.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_oc_crsp_csf.NumIndiceUnita = 2 'm/s

        c_oc_crsp_cvn.NumGrandezza = UMisGrandezza.Velocita
        c_oc_crsp_cvn.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_oc_crsp_cvn.NumIndiceUnita = 2 'm/s
        '----------------
        c_bar_fs_grt.NumGrandezza = UMisGrandezza.Nessuna
        c_bar_fs_grt.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale

        c_bar_fs_gdb.NumGrandezza = UMisGrandezza.Nessuna
        c_bar_fs_gdb.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale

        c_bar_fs_gvb.NumGrandezza = UMisGrandezza.Nessuna
        c_bar_fs_gvb.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale

        c_bar_fs_gpb.NumGrandezza = UMisGrandezza.Nessuna
        c_bar_fs_gpb.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale

        c_bar_fs_gmo.NumGrandezza = UMisGrandezza.Nessuna
        c_bar_fs_gmo.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale

        c_bar_fs_gei.NumGrandezza = UMisGrandezza.Nessuna
        c_bar_fs_gei.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale

        c_bar_fs_gba.NumGrandezza = UMisGrandezza.Nessuna
        c_bar_fs_gba.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale

        c_bar_fs_gbr.NumGrandezza = UMisGrandezza.Nessuna
        c_bar_fs_gbr.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale

    End Sub
    ''' <summary>
    ''' Works one way only, from the cm_ fields to the controls; nothing is written back to the
    ''' stored state here.
    ''' </summary>
    Public Sub AggiornaTuttoCM()

        'Colori

        lb_col_sfondo.BackColor = Color.White
        lb_col_bar.BackColor = cm_col_bar
        lb_col_barsup.BackColor = cm_col_barsup
        lb_col_traMax.BackColor = cm_col_traMax
        lb_col_traMin.BackColor = cm_col_traMin
        lb_col_enerMax.BackColor = cm_col_grafMax
        lb_col_enerMin.BackColor = cm_col_grafMin
        lb_col_enerMed.BackColor = cm_col_grafMedia

        'Tipi di Terreno
        Call AggiornaControlliGrigliaTipTer()

        'Tipi di Foresta
        Call AggiornaControlliGrigliaTipFor()

        'Versante
        Call AggiornaControlliGrigliaVersante()

        'Zone di distacco
        Call AggiornaControlliZoneDisgaggio(c_M_lis.SelectedIndex)

        'Barriere
        Call AggiornaControlliGrigliaBarriere()
        ' All barrier inputs start disabled; only the last branch re-enables them, as ControllaRbBar does.
        c_bar_Rn.Enabled = False
        c_bar_Rn_sdv.Enabled = False
        c_bar_Rt.Enabled = False
        c_bar_Rt_sdv.Enabled = False
        c_bar_De.Enabled = False
        c_bar_De_sdv.Enabled = False
        ' Only 0 and 1 are matched explicitly; any other value is shown as type 2, and only that
        ' type re-enables the barrier inputs.
        If cm_bar_tipo = 0 Then
            rb_bar_tipo_0.Checked = True
            rb_bar_tipo_1.Checked = False
            rb_bar_tipo_2.Checked = False
        ElseIf cm_bar_tipo = 1 Then
            rb_bar_tipo_1.Checked = True
            rb_bar_tipo_0.Checked = False
            rb_bar_tipo_2.Checked = False
        Else
            rb_bar_tipo_2.Checked = True
            rb_bar_tipo_1.Checked = False
            rb_bar_tipo_0.Checked = False
            c_bar_Rn.Enabled = True
            c_bar_Rt.Enabled = True
            c_bar_De.Enabled = True
            c_bar_Rn_sdv.Enabled = True
            c_bar_Rt_sdv.Enabled = True
            c_bar_De_sdv.Enabled = True
        End If
        ' The stored values are written even while the inputs are disabled, so they show the saved
        ' numbers whatever type is chosen.
        c_bar_Rn.NumValore = cm_bar_Rn
        c_bar_Rn_sdv.NumValore = cm_bar_Rn_Sdv
        c_bar_Rt.NumValore = cm_bar_Rt
        c_bar_Rt_sdv.NumValore = cm_bar_Rt_Sdv
        c_bar_De.NumValore = cm_bar_De
        c_bar_De_sdv.NumValore = cm_bar_De_Sdv


        cb_cas_fis.Checked = cm_cas_fis
        ' The numeric box is usable only when the checkbox state is True.
        nb_cas_sem.Enabled = cm_cas_fis
        ' If the control rejects the assigned value, an exception is thrown; the empty Catch
        ' leaves the previous value in place and lets the rest of the refresh run.
        Try
            nb_cas_sem.Value = cm_cas_sem
        Catch ex As Exception

        End Try


        'Opzioni per i risultati
        If cm_opz_scarto = 1 Then
            ' Mapping: 1 selects the Fis option, 2 the Ale option, and any other value, 0
            ' included, the Nul option.
            rb_ris_scartoNul.Checked = False
            rb_ris_scartoFis.Checked = True
            rb_ris_scartoAle.Checked = False
        ElseIf cm_opz_scarto = 2 Then
            rb_ris_scartoNul.Checked = False
            rb_ris_scartoFis.Checked = False
            rb_ris_scartoAle.Checked = True
        Else
            rb_ris_scartoNul.Checked = True
            rb_ris_scartoFis.Checked = False
            rb_ris_scartoAle.Checked = False
        End If
        c_sezdxmax.NumValore = cm_opz_sezdxmax
        c_sezineve.Checked = cm_opz_sezineve
        c_ris_scivXtem.NumValore = cm_opz_scivse_tem
        c_ris_scivXdis.NumValore = cm_opz_scivse_dis
        c_ris_scivXvel.NumValore = cm_opz_scivse_vel
        ' Mapping: 0 selects the velocity option, 1 the energy option, and any other value the
        ' combined option.
        If cm_opz_risStop = 0 Then
            rb_ris_stopXen.Checked = False
            rb_ris_stopXvel.Checked = True
            rb_ris_stopXentrambi.Checked = False
        ElseIf cm_opz_risStop = 1 Then
            rb_ris_stopXen.Checked = True
            rb_ris_stopXvel.Checked = False
            rb_ris_stopXentrambi.Checked = False
        Else
            rb_ris_stopXen.Checked = False
            rb_ris_stopXvel.Checked = False
            rb_ris_stopXentrambi.Checked = True
        End If
        c_ris_stopXvel.NumValore = cm_opz_risStop_vel
        ' The stored energy is divided by 1000 for display, so a stored 5000 is shown as 5.
        c_ris_stopXen.NumValore = cm_opz_risStop_en / 1000

        ' Only 1 selects c_modri_cr; every other value falls back to c_modri_ck.
        Select Case cm_opz_modri
            Case 1
                c_modri_ck.Checked = False
                c_modri_cr.Checked = True
            Case Else
                c_modri_ck.Checked = True
                c_modri_cr.Checked = False
        End Select
        c_ris_rnv.Checked = cm_opz_scrn_v
        c_ris_rnv_k.NumValore = cm_opz_scrn_kv
        c_ris_rnm.Checked = cm_opz_scrn_m
        c_ris_rnm_k.NumValore = cm_opz_scrn_km

        ' The stored coefficients are fractions shown as percentages: 0.35 is displayed as 35.
        c_oc_crsp_cff.NumValore = cm_opz_crsp_cfF * 100
        c_oc_crsp_csf.NumValore = cm_opz_crsp_cSF * 100
        c_oc_crsp_cvn.NumValore = cm_opz_crsp_cVn * 100

        ' Only 1 selects c_modrs_ro and disables c_msco_sm; any other value selects c_modrs_sc and
        ' enables it.
        Select Case cm_opz_modrs
            Case 1
                c_modrs_sc.Checked = False
                c_msco_sm.Enabled = False
                c_modrs_ro.Checked = True
            Case Else
                c_modrs_sc.Checked = True
                c_msco_sm.Enabled = True
                c_modrs_ro.Checked = False
        End Select
        ' The check state is restored even when the control has just been disabled.
        c_msco_sm.Checked = cm_opz_modrs0_sr

        Dim i, j As Integer
        Dim desc As String

        'L'indice della voce selezionata
        j = c_bar_fs.SelectedIndex

        'Popolamento della griglia
        c_bar_fs.BeginUpdate()
        ' The current selection is read into j before this point, because Items.Clear drops it. A
        ' full rebuild happens only when the count changes; otherwise each label is overwritten in
        ' place and the list keeps its items.
        If c_bar_fs.Items.Count <> cm_bar_fsb_nro Then

            'Popolamento completo della griglia
            c_bar_fs.Items.Clear()
            ' With cm_bar_fsb_nro = 0 the loop does not run, and the list is left empty.
            For i = 0 To cm_bar_fsb_nro - 1

                'Preparo la descrizione
                desc = cm_bar_fsb_desc(i)
                ' Label examples for index 2: with no description in English it becomes "3)
                ' Factors 3"; with the description "Rete" it becomes "3) Rete". The language check
                ' ignores case, so "EN" also matches.
                If String.IsNullOrEmpty(desc) Then
                    If String.Compare(g_dp.CodiceLingua, "en", True) = 0 Then
                        desc = String.Format("{0}) Factors {0}", i + 1)
                    Else
                        desc = String.Format("{0}) Coefficienti {0}", i + 1)
                    End If
                Else
                    desc = String.Format("{0}) {1}", i + 1, desc)
                End If
                c_bar_fs.Items.Add(desc)
            Next

        Else
            'Aggiornamento Condizionale
            For i = 0 To cm_bar_fsb_nro - 1

                'Preparo la descrizione
                desc = cm_bar_fsb_desc(i)
                If String.IsNullOrEmpty(desc) Then
                    If String.Compare(g_dp.CodiceLingua, "en", True) = 0 Then
                        desc = String.Format("{0}) Factors {0}", i + 1)
                    Else
                        desc = String.Format("{0}) Coefficienti {0}", i + 1)
                    End If
                Else
                    desc = String.Format("{0}) {1}", i + 1, desc)
                End If
                ' Replacing an item by index keeps the item count unchanged.
                c_bar_fs.Items(i) = desc

            Next
        End If
        ' Pairs with BeginUpdate above, so the list repaints once rather than after every added or
        ' replaced item.
        c_bar_fs.EndUpdate()

        If c_bar_fs.Items.Count > 0 Then
            ' An index that is missing (-1) or past the end falls back to the first item; for
            ' example, j = 4 with three items becomes 0.
            If j < 0 OrElse j > c_bar_fs.Items.Count - 1 Then j = 0
            c_bar_fs.SelectedIndex = j
        Else
            j = -1
        End If

        ' j is negative only when the list is empty; in that case every field is cleared to zero.
        If j < 0 Then
            c_bar_fs_desc.Text = ""
            c_bar_fs_grt.NumValore = 0
            c_bar_fs_gdb.NumValore = 0
            c_bar_fs_gvb.NumValore = 0
            c_bar_fs_gpb.NumValore = 0
            c_bar_fs_gmo.NumValore = 0
            c_bar_fs_gei.NumValore = 0
            c_bar_fs_gba.NumValore = 0
            c_bar_fs_gbr.NumValore = 0
        Else
            ' The text box shows the raw stored description, without the "n)" prefix, so it can be
            ' empty even when the list item reads "n) Factors n".
            c_bar_fs_desc.Text = cm_bar_fsb_desc(j)
            c_bar_fs_grt.NumValore = cm_bar_fsb_dp(j)
            c_bar_fs_gdb.NumValore = cm_bar_fsb_rb(j)
            c_bar_fs_gvb.NumValore = cm_bar_fsb_vo(j)
            c_bar_fs_gpb.NumValore = cm_bar_fsb_ga(j)
            c_bar_fs_gmo.NumValore = cm_bar_fsb_tr(j)
            c_bar_fs_gei.NumValore = cm_bar_fsb_r(j)
            c_bar_fs_gba.NumValore = cm_bar_fsb_h(j)
            c_bar_fs_gbr.NumValore = cm_bar_fsb_e(j)
        End If



    End Sub
    ''' <summary>
    ''' Copies the first cm_ter_Num descriptions into a new array; with cm_ter_Num = 0, Dim str(-1)
    ''' produces a zero-length array and the loop does not run.
    ''' </summary>
    Private Function ArrayTipiTerreno() As String()

        Dim i As Integer
        Dim str(cm_ter_Num - 1) As String

        For i = 0 To cm_ter_Num - 1
            str(i) = cm_ter_desc(i)
        Next

        Return str

    End Function
    ''' <summary>
    ''' Same pattern as ArrayTipiTerreno, sized by cm_for_nro; a count of 0 yields an empty array.
    ''' </summary>
    Private Function ArrayTipiForesta() As String()
        Dim i As Integer
        Dim str(cm_for_nro - 1) As String
        For i = 0 To cm_for_nro - 1
            str(i) = cm_for_desc(i)
        Next
        Return str
    End Function
    ''' <summary>
    ''' izdi arrives already evaluated by the caller, so a selection made before the rebuild below
    ''' is kept if it is still in range. The list is rebuilt only when its count differs from
    ''' cm_zd_nro, and its "Zona n" labels do not depend on the language.
    ''' </summary>
    Private Sub AggiornaControlliZoneDisgaggio(ByVal izdi As Integer)

        Dim i As Integer
        'Aggiornameto della lista delle zone 

        If c_M_lis.Items.Count <> cm_zd_nro Then
            'Ricostruzione Completa della griglia
            c_M_lis.BeginUpdate()
            c_M_lis.Items.Clear()
            For i = 0 To cm_zd_nro - 1
                c_M_lis.Items.Add(String.Format("Zona {0}", i + 1))
            Next
            c_M_lis.EndUpdate()
        End If

        'Correggo l'indice
        If c_M_lis.Items.Count > 0 Then
            ' An out-of-range index, including -1 when nothing was selected, falls back to the
            ' first zone.
            If izdi < 0 OrElse izdi > c_M_lis.Items.Count - 1 Then izdi = 0
            c_M_lis.SelectedIndex = izdi
        Else
            izdi = -1
        End If

        ' A negative index is left only when the list has no items; every field is then cleared
        ' and the colours reset to the default control colour.
        If izdi < 0 Then
            'Inizializzazione Vuota dei controlli
            c_M_desc.Text = String.Empty
            c_M_col0.BackColor = System.Windows.Forms.Control.DefaultBackColor
            c_M_col1.BackColor = System.Windows.Forms.Control.DefaultBackColor
            cb_disg_puntiforme.Checked = False
            ' The checkbox was just cleared, so in the empty case both inputs always end up
            ' enabled.
            c_M_xi.Enabled = Not cb_disg_puntiforme.Checked
            c_M_yi.Enabled = Not cb_disg_puntiforme.Checked
            c_M_x.NumValore = 0
            c_M_y.NumValore = 0
            c_M_xi.NumValore = 0
            c_M_yi.NumValore = 0
            c_M_P.NumValore = 0
            c_M_Di.NumValore = 0
            c_M_Di_sdv.NumValore = 0
            c_M_num.NumValore = 0
            c_M_Vh.NumValore = 0
            c_M_Vh_sdv.NumValore = 0
            c_M_Vv.NumValore = 0
            c_M_Vv_sdv.NumValore = 0
        Else
            'Inizializzazione dei controlli
            c_M_desc.Text = cm_zd_desc(izdi)
            c_M_col0.BackColor = cm_zd_col0(izdi)
            c_M_col1.BackColor = cm_zd_col1(izdi)
            ' Only type 0 checks the checkbox; any other type leaves it unchecked, and the second
            ' point's inputs follow that state.
            If cm_zd_tipo(izdi) = 0 Then
                cb_disg_puntiforme.Checked = True
            Else
                cb_disg_puntiforme.Checked = False
            End If
            c_M_xi.Enabled = Not cb_disg_puntiforme.Checked
            c_M_yi.Enabled = Not cb_disg_puntiforme.Checked

            c_M_x.NumValore = cm_zd_X0(izdi)
            ' The vertical value shown in c_M_y comes from cm_zd_Z0, and c_M_yi likewise reads
            ' cm_zd_Z1.
            c_M_y.NumValore = cm_zd_Z0(izdi)
            c_M_xi.NumValore = cm_zd_X1(izdi)
            c_M_yi.NumValore = cm_zd_Z1(izdi)
            c_M_P.NumValore = cm_zd_di_pv(izdi)
            c_M_Di.NumValore = cm_zd_di_d(izdi)
            c_M_Di_sdv.NumValore = cm_zd_di_d_Sdev(izdi)
            c_M_num.NumValore = cm_zd_di_num(izdi)
            c_M_Vh.NumValore = cm_zd_di_velH(izdi)
            c_M_Vh_sdv.NumValore = cm_zd_di_velH_Sdev(izdi)
            c_M_Vv.NumValore = cm_zd_di_velV(izdi)
            c_M_Vv_sdv.NumValore = cm_zd_di_velV_Sdev(izdi)

        End If

    End Sub

End Class
