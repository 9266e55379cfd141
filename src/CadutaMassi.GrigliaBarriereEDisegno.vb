' Part of a Windows Forms form that edits and draws a slope profile with its barriers on a CAD
' control. It fills the barrier grid from the module-level cm_bar_* arrays. It rebuilds every CAD
' layer from the current checkbox and radio-button options. It routes mouse input either to the
' command queue or to node dragging, and adds profile vertices by editing the cm_vrs_* arrays in
' place. After a queued command finishes, the data refresh always runs before the redraw. The
' m_DisattivaEvento flag makes the queue handlers ignore events raised while a refresh is already
' under way.
Imports OmniaIS
Imports OmniaIS.Cad
Imports CalroRia.Module1_grc
Imports CalroRia.ModuleCadutaMassi
Imports System.Math

Partial Public Class CadutaMassi
    Inherits System.Windows.Forms.Form

#Region " gestione Barriere "
    ''' <summary>
    ''' Copies barrier data into the 12-column grid. Column definitions are rebuilt only when the
    ''' grid's shape differs from cm_bar_num rows by 12 columns. The coefficient list and all cell
    ''' values are rewritten on every call.
    ''' </summary>
    Private Sub AggiornaControlliGrigliaBarriere()

        ' With no barriers the grid is emptied and disabled, and the method returns before any
        ' cm_bar_* array is read.
        If (cm_bar_num = 0) Then
            CtrGri_bar.GriNumRig = 0
            CtrGri_bar.Enabled = False
            Exit Sub
        End If

        CtrGri_bar.Enabled = True

        ' GriImposta clears and resizes the grid, so headers are set only in this block. Adding a
        ' column means changing 12 here, in the GriImposta call, and in the data loop below.
        If (CtrGri_bar.GriNumRig <> cm_bar_num) Or (CtrGri_bar.GriNumCol <> 12) Then
            'pulisce e ridimensiona la griglia
            CtrGri_bar.GriImposta(cm_bar_num, 12, False)

            'numero
            CtrGri_bar.GriTitoloColonne(0).Titolo = "Xb"
            CtrGri_bar.GriTitoloColonne(0).Descrizione = "coordinata X base barriera"
            CtrGri_bar.GriTitoloColonne(0).TipoDatoGrandezza = UMisGrandezza.Lunghezza
            CtrGri_bar.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            CtrGri_bar.GriTitoloColonne(0).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
            CtrGri_bar.GriTitoloColonne(0).TipoDatoIndiceUnita = 1
            CtrGri_bar.GriTitoloColonne(0).Larghezza = 40
            CtrGri_bar.GriTitoloColonne(0).ColSfondo = Color.LightCyan

            'numero
            CtrGri_bar.GriTitoloColonne(1).Titolo = "Zb"
            CtrGri_bar.GriTitoloColonne(1).Descrizione = "coordinata Z base barriera (calcolata automaticamente"
            CtrGri_bar.GriTitoloColonne(1).TipoDatoGrandezza = UMisGrandezza.Lunghezza
            CtrGri_bar.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            CtrGri_bar.GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
            CtrGri_bar.GriTitoloColonne(1).TipoDatoIndiceUnita = 1
            CtrGri_bar.GriTitoloColonne(1).Larghezza = 40
            CtrGri_bar.GriTitoloColonne(1).ColSfondo = Color.LightCyan

            'numero
            CtrGri_bar.GriTitoloColonne(2).Titolo = "Xt"
            CtrGri_bar.GriTitoloColonne(2).Descrizione = "coordinata X testa barriera"
            CtrGri_bar.GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.Lunghezza
            CtrGri_bar.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            CtrGri_bar.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
            CtrGri_bar.GriTitoloColonne(2).TipoDatoIndiceUnita = 1
            CtrGri_bar.GriTitoloColonne(2).Larghezza = 40
            CtrGri_bar.GriTitoloColonne(2).ColSfondo = Color.LightCyan

            'numero
            CtrGri_bar.GriTitoloColonne(3).Titolo = "Zt"
            CtrGri_bar.GriTitoloColonne(3).Descrizione = "coordinata Z yesta barriera"
            CtrGri_bar.GriTitoloColonne(3).TipoDatoGrandezza = UMisGrandezza.Lunghezza
            CtrGri_bar.GriTitoloColonne(3).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            CtrGri_bar.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
            CtrGri_bar.GriTitoloColonne(3).TipoDatoIndiceUnita = 1
            CtrGri_bar.GriTitoloColonne(3).Larghezza = 40
            CtrGri_bar.GriTitoloColonne(3).ColSfondo = Color.LightCyan

            'stringa
            CtrGri_bar.GriTitoloColonne(4).Titolo = "descrizione"
            CtrGri_bar.GriTitoloColonne(4).Descrizione = "descrizione della barriera"
            CtrGri_bar.GriTitoloColonne(4).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
            CtrGri_bar.GriTitoloColonne(4).Larghezza = 100
            CtrGri_bar.GriTitoloColonne(4).ColSfondo = Color.LightCyan

            'elenco
            CtrGri_bar.GriTitoloColonne(5).Titolo = "Verifica"
            CtrGri_bar.GriTitoloColonne(5).Descrizione = "tipo di verifica da eseguire per la barriera"
            CtrGri_bar.GriTitoloColonne(5).TipoDato = CtrGriStringhe.TabTipoDato.Elenco
            ' The value in this column is the position in this list, taken from cm_bar_veri.
            ' Reordering the entries changes what stored indices mean.
            CtrGri_bar.GriTitoloColonne(5).TipoDatoElenco = New String() {"Nessuna", "MEL da energia", "MEL da velocità"}
            CtrGri_bar.GriTitoloColonne(5).Larghezza = 100
            CtrGri_bar.GriTitoloColonne(5).ColSfondo = Color.LightGray

            'numero
            CtrGri_bar.GriTitoloColonne(6).Titolo = "SEL"
            CtrGri_bar.GriTitoloColonne(6).Descrizione = "livello di energia di servizio"
            CtrGri_bar.GriTitoloColonne(6).TipoDatoGrandezza = UMisGrandezza.Energia
            CtrGri_bar.GriTitoloColonne(6).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            CtrGri_bar.GriTitoloColonne(6).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
            CtrGri_bar.GriTitoloColonne(6).TipoDatoIndiceUnita = 1
            CtrGri_bar.GriTitoloColonne(6).Larghezza = 50
            CtrGri_bar.GriTitoloColonne(6).ColSfondo = Color.LightCyan

            'numero
            CtrGri_bar.GriTitoloColonne(7).Titolo = "MEL"
            CtrGri_bar.GriTitoloColonne(7).Descrizione = "livello massimo di energia"
            CtrGri_bar.GriTitoloColonne(7).TipoDatoGrandezza = UMisGrandezza.Energia
            CtrGri_bar.GriTitoloColonne(7).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            CtrGri_bar.GriTitoloColonne(7).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
            CtrGri_bar.GriTitoloColonne(7).TipoDatoIndiceUnita = 1
            CtrGri_bar.GriTitoloColonne(7).Larghezza = 50
            CtrGri_bar.GriTitoloColonne(7).ColSfondo = Color.LightCyan

            'numero %
            CtrGri_bar.GriTitoloColonne(8).Titolo = "%h sup"
            ' Column 8 is shown as a percentage; the data loop converts the stored fraction to
            ' this scale.
            CtrGri_bar.GriTitoloColonne(8).Descrizione = "percentuale dell'altezza della barriera corrispondente all'inizio della ""zona superiore"""
            CtrGri_bar.GriTitoloColonne(8).TipoDatoGrandezza = UMisGrandezza.Nessuna
            CtrGri_bar.GriTitoloColonne(8).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            CtrGri_bar.GriTitoloColonne(8).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
            CtrGri_bar.GriTitoloColonne(8).Larghezza = 40
            CtrGri_bar.GriTitoloColonne(8).ColSfondo = Color.LightGray

            'numero coefficienti
            CtrGri_bar.GriTitoloColonne(9).Titolo = "coe0"
            CtrGri_bar.GriTitoloColonne(9).Descrizione = "coefficiente per ricavare SEL e MEL nella ""zona superiore"" (estremo in basso)"""
            CtrGri_bar.GriTitoloColonne(9).TipoDatoGrandezza = UMisGrandezza.Nessuna
            CtrGri_bar.GriTitoloColonne(9).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            CtrGri_bar.GriTitoloColonne(9).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
            CtrGri_bar.GriTitoloColonne(9).Larghezza = 40
            CtrGri_bar.GriTitoloColonne(9).ColSfondo = Color.LightGray

            'numero coefficienti
            CtrGri_bar.GriTitoloColonne(10).Titolo = "coe1"
            CtrGri_bar.GriTitoloColonne(10).Descrizione = "coefficiente per ricavare SEL e MEL nella ""zona superiore"" (estremo in alto)"""
            CtrGri_bar.GriTitoloColonne(10).TipoDatoGrandezza = UMisGrandezza.Nessuna
            CtrGri_bar.GriTitoloColonne(10).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            CtrGri_bar.GriTitoloColonne(10).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
            CtrGri_bar.GriTitoloColonne(10).Larghezza = 40
            CtrGri_bar.GriTitoloColonne(10).ColSfondo = Color.LightGray

            'elenco coefficienti 
            CtrGri_bar.GriTitoloColonne(11).Titolo = "Coefficienti"
            CtrGri_bar.GriTitoloColonne(11).Descrizione = "coefficienti di sicurezza da adottare per la verifica della barriera"
            CtrGri_bar.GriTitoloColonne(11).TipoDato = CtrGriStringhe.TabTipoDato.Elenco
            CtrGri_bar.GriTitoloColonne(11).Larghezza = 100
            CtrGri_bar.GriTitoloColonne(11).ColSfondo = Color.LightGray

            'titoli righe
            For r As Integer = 0 To cm_bar_num - 1
                ' The header column width is set again on every pass. Row titles are 1-based,
                ' while grid rows stay 0-based.
                CtrGri_bar.GriTitoloColLar = 20
                CtrGri_bar.GriTitoloRighe(r).Titolo = (r + 1).ToString
                CtrGri_bar.GriTitoloRighe(r).Descrizione = (r + 1).ToString
            Next

        End If

        'elenco coefficienti frazione sicurezza
        Dim vt As New SDaVetStringhe(cm_bar_fsb_nro)
        ' Builds one label per safety-factor set, prefixed with its 1-based position. For f = 0
        ' with an empty description and language "en", the label is "1) Factors 1". With the
        ' description "A", it is "1) A".
        For f As Integer = 0 To cm_bar_fsb_nro - 1
            Dim Descr As String = cm_bar_fsb_desc(f)
            If String.IsNullOrEmpty(Descr) Then
                ' The comparison ignores case, so "EN" also gives the English fallback; any other
                ' code gives the Italian text.
                If String.Compare(g_dp.CodiceLingua, "en", True) = 0 Then
                    Descr = String.Format("{0}) Factors {0}", f + 1)
                Else
                    Descr = String.Format("{0}) Coefficienti {0}", f + 1)
                End If
            Else
                Descr = String.Format("{0}) {1}", f + 1, Descr)
            End If
            vt.Elemento(f) = Descr
        Next
        ' Assigned outside the rebuild block so the list follows changes to cm_bar_fsb_nro and
        ' cm_bar_fsb_desc even when the grid keeps its shape.
        CtrGri_bar.GriTitoloColonne(11).TipoDatoElenco = vt.ToArray

        'dati
        For r As Integer = 0 To cm_bar_num - 1
            CtrGri_bar.GriValoreNumero(r, 0) = cm_bar_X0(r)
            CtrGri_bar.GriValoreNumero(r, 1) = cm_bar_Z0(r)
            CtrGri_bar.GriValoreNumero(r, 2) = cm_bar_X1(r)
            CtrGri_bar.GriValoreNumero(r, 3) = cm_bar_Z1(r)
            CtrGri_bar.GriValoreStringa(r, 4) = cm_bar_desc(r)
            ' Writes the stored position in the verification list, as described at column 5.
            CtrGri_bar.GriValoreIndice(r, 5) = cm_bar_veri(r)
            CtrGri_bar.GriValoreNumero(r, 6) = cm_bar_cat_Sel(r)
            CtrGri_bar.GriValoreNumero(r, 7) = cm_bar_cat_Mel(r)
            ' cm_bar_pzs holds a fraction, and the grid shows a percentage: 0.8 becomes 80.
            CtrGri_bar.GriValoreNumero(r, 8) = cm_bar_pzs(r) * 100
            CtrGri_bar.GriValoreNumero(r, 9) = cm_bar_cs0(r)
            CtrGri_bar.GriValoreNumero(r, 10) = cm_bar_cs1(r)
            ' Position in the safety-factor list built above.
            CtrGri_bar.GriValoreIndice(r, 11) = cm_bar_ifs(r)
        Next
    End Sub
#End Region

    ''' <summary>
    ''' Rebuilds the whole drawing. Drawing is suspended, layers and styles are emptied and
    ''' recreated, and each element is drawn in a fixed order. Drawing is then resumed, and node
    ''' editing is enabled or cleared.
    ''' </summary>
    Public Sub RidisegnaTutto()
        cad_cm.CadSospendiDisegno = True
        cad_cm.CadSvuotaLivelliEStili()

        'predispone i layer
        PreparaLayerMinicad(cad_cm)

        'disegna i vincoli
        Dim modoVert As Integer
        ' 0 means vertex numbers and coordinates, 1 means numbers only, and 2 covers everything
        ' else, including coordinates alone. That is why DisegnaMasso and DisegnaBarriera also
        ' receive the checkbox values directly.
        If cb_numVert.Checked And cb_coordVert.Checked Then
            modoVert = 0
        ElseIf cb_numVert.Checked Then
            modoVert = 1
        Else
            modoVert = 2
        End If
        ModuleCadutaMassi.DisegnaVersante(cad_cm, modoVert, cb_quoFron.Checked, True, cb_tnc.Value)

        'disegna la foresta
        ModuleCadutaMassi.DisegnaForesta(cad_cm, True)

        'disegna carter 
        If cb_carter.Checked Then
            ' The layer activated before each draw call receives the entities that call creates.
            ' The slope and forest calls above run without activating a layer here.
            cad_cm.CadLivelli.Attiva("info1")
            ModuleCadutaMassi.DisegnaInfoTer(cad_cm)
        End If

        'disegna masso
        cad_cm.CadLivelli.Attiva("masso")
        ModuleCadutaMassi.DisegnaMasso(cad_cm, cb_coordVert.Checked, modoVert, cb_tnc.Value)

        'disegna barriera
        cad_cm.CadLivelli.Attiva("barriere")
        ModuleCadutaMassi.DisegnaBarriera(cad_cm, cb_numVert.Checked, cb_coordVert.Checked, cb_tnc.Value)

        'disegna traiettoria
        If cb_traiett.Checked Then
            ' Trajectories are drawn only when cm_cin_rm is set; otherwise the layer stays empty
            ' even with the box checked.
            If Not cm_cin_rm Is Nothing Then
                cad_cm.CadLivelli.Attiva("Traiettoria")
                ' Radio buttons are tested in this order. The style code passed is 3 for energy, 2
                ' for velocity, 4 for horizontal deflector, and 0 for a single colour.
                If rb_dtra_ene.Checked Then
                    'colorata con barriera del SEL o del MEL
                    ModuleCadutaMassi.DisegnaTraiettorie(cad_cm, 3)
                ElseIf rb_dtra_vel.Checked Then
                    'colorata con barriera del velocità
                    ModuleCadutaMassi.DisegnaTraiettorie(cad_cm, 2)
                ElseIf rb_dtra_dori.Checked Then
                    'colorata con barriera deviatore orizzontale
                    ModuleCadutaMassi.DisegnaTraiettorie(cad_cm, 4)
                Else
                    'monocolore
                    ModuleCadutaMassi.DisegnaTraiettorie(cad_cm, 0)
                End If
            End If
        End If

        'disegna i grafici
        If cb_ris_enCin.Checked OrElse cb_ris_velo.Checked OrElse cb_ris_alPro.Checked OrElse cb_ris_nuMas.Checked Then
            ' Charts are drawn only when at least one of the four result checkboxes is set.
            ModuleCadutaMassi.DisegnaGrafici(cad_cm, cb_ris_enCin.Checked, cb_ris_velo.Checked, cb_ris_alPro.Checked, cb_ris_nuMas.Checked, g_dp.CodiceLingua)
        End If

        ' Drawing resumes before nodes are activated, so node activation works on the finished
        ' drawing.
        cad_cm.CadSospendiDisegno = False

        ' With vertex moving enabled, nodes on the slope, block and barrier layers become
        ' grabbable. Otherwise no node is active, and a click with an empty queue starts no move.
        If cb_spostVert.Checked Then
            cad_cm.CadNodiAttivaLivello(cad_cm.CadLivelli.IndiceDi("Versante"), MCSelezione.Ambedue)
            cad_cm.CadNodiAttivaLivello(cad_cm.CadLivelli.IndiceDi("masso"), MCSelezione.Ambedue)
            cad_cm.CadNodiAttivaLivello(cad_cm.CadLivelli.IndiceDi("barriere"), MCSelezione.Ambedue)
        Else
            cad_cm.CadNodiAttivaNessuno()
        End If
    End Sub

#Region " coda comandi "

    ''' <summary>
    ''' Runs when a queued command completes. The flag stops events raised during the refresh from
    ''' re-entering. The data update must come before the redraw so the drawing reflects the new
    ''' values.
    ''' </summary>
    Private Sub c_cmd_coda_IsCmdEseguito(ByVal sender As Object, _
                                         ByVal e As OmniaIS.AppCodaComandi.AppComandoEventArgs) Handles c_cmd_coda.IsCmdEseguito
        If m_DisattivaEvento Then
            Exit Sub
        End If
        m_DisattivaEvento = True

        AggiornaTuttoCM()
        RidisegnaTutto()

        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Only sets and clears the guard flag; no work is done on a request.
    ''' </summary>
    Private Sub c_cmd_coda_IsCmdRichiesta(ByVal sender As Object, _
                                          ByVal e As OmniaIS.AppCodaComandi.AppRichiestaEventArgs) Handles c_cmd_coda.IsCmdRichiesta
        If m_DisattivaEvento Then
            Exit Sub
        End If
        m_DisattivaEvento = True

        m_DisattivaEvento = False
    End Sub

#End Region

#Region " mouse cad "
    ''' <summary>
    ''' While a command is queued, clicks feed that command. Otherwise the click tries to lock nodes
    ''' at the clicked point, and if any are locked, a move command starts from the point
    ''' CadNodiBlocca returns.
    ''' </summary>
    Private Sub cad_cm_ISCadMouseClick(ByVal sender As Object, ByVal e As OmniaIS.CtrMiniCad.ISCadMouseEventArgs) Handles cad_cm.ISCadMouseClick
        If c_cmd_coda.Numero > 0 Then
            c_cmd_coda.DatiCadMouseClick(sender, e)
        Else
            Dim p As G2dPunto
            p = cad_cm.CadNodiBlocca(e.PuntoReale)

            If cad_cm.CadNodiBloccati > 0 Then
                c_cmd_coda.Avvia(New AppComandiStandard.CadSpostaNodi(cad_cm, p.x, p.y))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mouse moves are always forwarded, so a running command can track the cursor.
    ''' </summary>
    Private Sub cad_cm_ISCadMouseMove(ByVal sender As Object, ByVal e As OmniaIS.CtrMiniCad.ISCadMouseEventArgs) Handles cad_cm.ISCadMouseMove
        c_cmd_coda.DatiCadMouseMove(sender, e)
    End Sub

#End Region

    ''' <summary>
    ''' Adds a slope vertex. With no row selected or the last row selected, it extends the profile
    ''' past its end. Otherwise it inserts a point between the selected vertex and the next one.
    ''' Both branches refresh the grid, select the new row and redraw.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim rs As Integer = CtrGri_vers.GriSelRig

        ' After the increment, indices VertNum-2 and VertNum-3 are the old last two vertices, so
        ' this branch needs at least two existing points.
        If rs < 0 Or rs = (cm_vrs_VertNum - 1) Then
            cm_vrs_VertNum += 1
            'aggiunge un nuovo punto
            Dim dp As New G2dPunto(cm_vrs_VertX(cm_vrs_VertNum - 2), cm_vrs_VertZ(cm_vrs_VertNum - 2))
            ' The new point continues the last segment for 50 units. From (0,100) to (40,70), the
            ' direction (40,-30) already has length 50, so the new point is (80,40).
            Dim up As New G2dPunto(cm_vrs_VertX(cm_vrs_VertNum - 3), cm_vrs_VertZ(cm_vrs_VertNum - 3))
            Dim v1 As New G2dVettore(up, dp)
            v1.Modulo = 50
            Dim v2 As New G2dPunto
            v2 = dp.Traslato(v1)
            ' New coordinates are rounded to one decimal.
            cm_vrs_VertX(cm_vrs_VertNum - 1) = Math.Round(v2.x, 1)
            cm_vrs_VertZ(cm_vrs_VertNum - 1) = Math.Round(v2.y, 1)
            ' The new last point carries the last segment's terrain and forest on to the next one.
            cm_vrs_PunTer(cm_vrs_VertNum - 1) = cm_vrs_PunTer(cm_vrs_VertNum - 2)
            cm_vrs_PunFor(cm_vrs_VertNum - 1) = cm_vrs_PunFor(cm_vrs_VertNum - 2)

            'aggiorna griglia
            AggiornaControlliGrigliaVersante()
            CtrGri_vers.GriAttivaRiga(cm_vrs_VertNum - 1)
        Else
            ' The count is raised before the shift, so the loop starts from the old last point.
            cm_vrs_VertNum += 1
            'aggiunge punto tra il punto selezionato
            '  e il successivo
            Dim dp As New G2dPunto(cm_vrs_VertX(rs), cm_vrs_VertZ(rs))
            Dim up As New G2dPunto(cm_vrs_VertX(rs + 1), cm_vrs_VertZ(rs + 1))
            ' Point at parameter 0.5 between the selected vertex and the next; it becomes vertex
            ' rs+1.
            Dim v2 As G2dPunto = G2d.PuntoMedio(dp, up, 0.5)

            ''sposta in avanti tutti i punti dal successivo al nuovo incluso
            For i As Integer = cm_vrs_VertNum - 2 To rs + 1 Step -1
                cm_vrs_VertX(i + 1) = cm_vrs_VertX(i)
                cm_vrs_VertZ(i + 1) = cm_vrs_VertZ(i)
                cm_vrs_PunTer(i + 1) = cm_vrs_PunTer(i)
                cm_vrs_PunFor(i + 1) = cm_vrs_PunFor(i)
            Next

            'aggiunge il nuovo vertice
            cm_vrs_VertX(rs + 1) = Math.Round(v2.x, 1)
            cm_vrs_VertZ(rs + 1) = Math.Round(v2.y, 1)
            ' Both halves of the split segment keep its terrain and forest.
            cm_vrs_PunTer(rs + 1) = cm_vrs_PunTer(rs)
            cm_vrs_PunFor(rs + 1) = cm_vrs_PunFor(rs)

            'aggiorna griglia
            AggiornaControlliGrigliaVersante()
            ' Selects the inserted vertex's row, which now holds the new point.
            CtrGri_vers.GriAttivaRiga(rs + 1)
        End If

        ' Redraws so the drawing shows the added vertex.
        RidisegnaTutto()
    End Sub
End Class
