' Builds the rock-wedge stability section of a report by appending a title, paragraphs, tables and
' images to the report passed in. The shared value stc_metodo picks the simplified or the complete
' layout, and all the data come from module-level values that must already hold the results of the
' calculation. No element is added by an explicit call: each one is created with the report, table
' or row it belongs to, so the order of the New statements is the order in which content appears.
' Math supplies Round and System.IO supplies the File.Exists checks on the image files.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.IO
Imports OmniaIS


Partial Module ModuleTesti


#Region "stampo un Altra Volta"


    'Sottoprogramma_______________________________________________________________________________________
    Public Sub RelazioneCuneo3D(ByVal rl As RelRelazione)
        '                             RELAZIONE SOTTOPROGRAMMI
        '                          ----------------------------------
        Dim ril As RelEImmagine
        ' These variables are reused throughout. Each New replaces the reference with the next
        ' element, and the earlier element stays in its container because the variable only points
        ' at the latest one.
        Dim par As RelEParagrafo
        Dim tab As RelETabella
        Dim cela As RelTabCella
        Dim tit As RelETitolo
        Dim riga As RelTabRiga
        ' Used only by the complete branch, where it holds each image path in turn while that
        ' file's existence is checked.
        Dim FileImg As String


        ' 0 gives the simplified layout and 1 the complete layout; any other value falls through
        ' both branches and adds nothing to the report.
        If stc_metodo = 0 Then  'semplificato
            ' A zero friction angle is taken as missing input, so the sub returns before the title
            ' is created and the report gets no wedge section at all.
            If stc_phi = 0 Then Exit Sub

            '...titolo 
            tit = New RelETitolo("Relazione sulla stabilità del Cuneo di Roccia", 2, rl)

            '...definizione scelte 

            par = New RelEParagrafo(rl)
            ' One paragraph built from three runs: plain lead-in text, the styled method name,
            ' then plain trailing text.
            par.Inserisci("Per valutare il fattore di sicurezza del blocco e' stato scelto il ")
            par.Inserisci("""Metodo Semplificato""", New RelStileTes(True, True))
            par.Inserisci(" inserendo i seguenti valori:")

            par = New RelEParagrafo(rl)
            ' An empty paragraph is used as a blank spacer line between blocks.
            par.Inserisci("")

            '...input dati
            par = New RelEParagrafo(rl)
            ' Section label for the plane orientation table that follows.
            par.Inserisci("geometrie :", New RelStileTes(True, True))

            ' Geometry table: one header row with a grey background, then one row per plane (Js,
            ' Jfr, J1, J2), each holding a label, dip and dip direction.
            tab = New RelETabella(rl)
            riga = New RelTabRiga(tab)
            cela = New RelTabCella(riga)
            ' Each header cell gets its own style through StileCrea before its background colour
            ' is set. Data cells skip this and keep the default look.
            cela.StileCrea()
            cela.Stile.SfoColore = Drawing.Color.LightGray
            cela.Inserisci("descr. Piani")
            cela = New RelTabCella(riga)
            cela.StileCrea()
            cela.Stile.SfoColore = Drawing.Color.LightGray
            cela.Inserisci("Dip")
            cela = New RelTabCella(riga)
            cela.StileCrea()
            cela.Stile.SfoColore = Drawing.Color.LightGray
            cela.Inserisci("Dip-direction")
            riga = New RelTabRiga(tab)
            cela = New RelTabCella(riga)
            ' The plane code and its description go into the same cell as two runs, so only the
            ' code takes the extra style.
            cela.Inserisci("Js", New RelStileTes(False, True))
            cela.Inserisci(" (piano superiore)")
            cela = New RelTabCella(riga)
            ' Orientation values are written with plain ToString and no rounding, unlike the
            ' results further down.
            cela.Inserisci(stc_js_dip.ToString)
            cela = New RelTabCella(riga)
            cela.Inserisci(stc_js_dipdir.ToString)
            riga = New RelTabRiga(tab)
            cela = New RelTabCella(riga)
            cela.Inserisci("Jfr", New RelStileTes(False, True))
            cela.Inserisci(" (fronte)")
            cela = New RelTabCella(riga)
            cela.Inserisci(stc_jfr_dip.ToString)
            cela = New RelTabCella(riga)
            cela.Inserisci(stc_jfr_dipdir.ToString)
            riga = New RelTabRiga(tab)
            cela = New RelTabCella(riga)
            cela.Inserisci("J1", New RelStileTes(False, True))
            cela.Inserisci(" (prima discontinuità)")
            cela = New RelTabCella(riga)
            cela.Inserisci(stc_j1_dip.ToString)
            cela = New RelTabCella(riga)
            cela.Inserisci(stc_j1_dipdir.ToString)
            riga = New RelTabRiga(tab)
            cela = New RelTabCella(riga)
            cela.Inserisci("J2", New RelStileTes(False, True))
            cela.Inserisci(" (seconda discontinuità)")
            cela = New RelTabCella(riga)
            cela.Inserisci(stc_j2_dip.ToString)
            cela = New RelTabCella(riga)
            cela.Inserisci(stc_j2_dipdir.ToString)

            par = New RelEParagrafo(rl)
            par.Inserisci("H", New RelStileTes(False, True))
            ' stc_H is divided by 100 to show metres, so a stored value of 1250 prints as "H =
            ' 12.5 m".
            par.Inserisci(" = " & (stc_H / 100).ToString & " m (altezza del fronte presa rispetto alla discontinuità J1)")

            par = New RelEParagrafo(rl)
            par.Inserisci("")

            ' This branch adds all four views without checking that the files exist. Each path is
            ' the working folder plus a backslash and a fixed file name.
            ril = New RelEImmagine(g_dp.DirLavoro & "\IS_Gr_3D.jpg.tmp", RelImmagine.RelImgFormato.Jpeg, _
                                   RelStileImm.RelDimImmagine.Grande, 17, 12, rl)
            ' Spacer between consecutive images.
            par = New RelEParagrafo(rl)
            par.Inserisci("")

            ril = New RelEImmagine(g_dp.DirLavoro & "\IS_Gr_Fronte.jpg.tmp", RelImmagine.RelImgFormato.Jpeg, _
                                   RelStileImm.RelDimImmagine.Grande, 17, 12, rl)
            par = New RelEParagrafo(rl)
            par.Inserisci("")
            ril = New RelEImmagine(g_dp.DirLavoro & "\IS_Gr_Lato.jpg.tmp", RelImmagine.RelImgFormato.Jpeg, _
                                   RelStileImm.RelDimImmagine.Grande, 17, 12, rl)
            par = New RelEParagrafo(rl)
            par.Inserisci("")
            ril = New RelEImmagine(g_dp.DirLavoro & "\IS_Gr_Sopra.jpg.tmp", RelImmagine.RelImgFormato.Jpeg, _
                                   RelStileImm.RelDimImmagine.Grande, 17, 12, rl)

            par = New RelEParagrafo(rl)
            ' Resistance input for the simplified method is a single friction angle.
            par.Inserisci("resistenze :", New RelStileTes(True, False))

            par = New RelEParagrafo(rl)
            ' The simplified method prints one friction angle for both base planes, the same value
            ' whose zero triggered the early exit.
            par.Inserisci("- phi = " & stc_phi.ToString & "° (angolo di attrito medio su entrambi i piani di base)")

            '...risultati
            par = New RelEParagrafo(rl)
            par.Inserisci("risultati :", New RelStileTes(True, False))
            par = New RelEParagrafo(rl)
            ' The safety factor is rounded to three decimals for display, so 1.23456 prints as
            ' 1.235. The stored value is not changed.
            par.Inserisci("- fattore di sicurezza = " & Round(stc_fs_sempl, 3).ToString, New RelStileTes(False, True))
            par = New RelEParagrafo(rl)
            ' Volume is rounded to two decimals, so 3.14159 prints as "3.14 mc".
            par.Inserisci("- volume blocco = " & Round(stc_volume, 2).ToString & " mc")

        ElseIf stc_metodo = 1 Then   'completo
            ' Either friction angle at zero aborts the whole section. Both operands of Or are
            ' plain values, so evaluating both has no side effects.
            If stc_j1_phi = 0 Or stc_j2_phi = 0 Then Exit Sub

            '...titolo 
            tit = New RelETitolo("Relazione sulla stabilità del Cuneo di Roccia", 2, rl)

            '...definizione scelte 

            par = New RelEParagrafo(rl)
            par.Inserisci("Per valutare il fattore di sicurezza del blocco e' stato scelto il ")
            par.Inserisci("""Metodo Completo""", New RelStileTes(True, True))
            par.Inserisci(" inserendo i seguenti valori:")

            par = New RelEParagrafo(rl)
            par.Inserisci("")

            '...input dati

            par = New RelEParagrafo(rl)
            ' From here the complete branch repeats the geometry table, with styled header text,
            ' and may add a tension-crack row.
            par.Inserisci("geometrie :", New RelStileTes(True, False))

            tab = New RelETabella(rl)
            riga = New RelTabRiga(tab)
            cela = New RelTabCella(riga)
            cela.StileCrea()
            cela.Stile.SfoColore = Drawing.Color.LightGray
            ' Unlike the simplified table, the header text here also carries a style, on top of
            ' the grey background.
            cela.Inserisci("descr. Piani", New RelStileTes(True, True))
            cela = New RelTabCella(riga)
            cela.StileCrea()
            cela.Stile.SfoColore = Drawing.Color.LightGray
            cela.Inserisci("Dip", New RelStileTes(True, True))
            cela = New RelTabCella(riga)
            cela.StileCrea()
            cela.Stile.SfoColore = Drawing.Color.LightGray
            cela.Inserisci("Dip-direction", New RelStileTes(True, True))
            riga = New RelTabRiga(tab)
            cela = New RelTabCella(riga)
            cela.Inserisci("Js", New RelStileTes(False, True))
            cela.Inserisci(" (piano superiore)")
            cela = New RelTabCella(riga)
            cela.Inserisci(stc_js_dip.ToString)
            cela = New RelTabCella(riga)
            cela.Inserisci(stc_js_dipdir.ToString)
            riga = New RelTabRiga(tab)
            cela = New RelTabCella(riga)
            cela.Inserisci("Jfr", New RelStileTes(False, True))
            cela.Inserisci(" (fronte)")
            cela = New RelTabCella(riga)
            cela.Inserisci(stc_jfr_dip.ToString)
            cela = New RelTabCella(riga)
            cela.Inserisci(stc_jfr_dipdir.ToString)
            riga = New RelTabRiga(tab)
            cela = New RelTabCella(riga)
            cela.Inserisci("J1", New RelStileTes(False, True))
            cela.Inserisci(" (prima discontinuità)")
            cela = New RelTabCella(riga)
            cela.Inserisci(stc_j1_dip.ToString)
            cela = New RelTabCella(riga)
            cela.Inserisci(stc_j1_dipdir.ToString)
            riga = New RelTabRiga(tab)
            cela = New RelTabCella(riga)
            cela.Inserisci("J2", New RelStileTes(False, True))
            cela.Inserisci(" (seconda discontinuità)")
            cela = New RelTabCella(riga)
            cela.Inserisci(stc_j2_dip.ToString)
            cela = New RelTabCella(riga)
            cela.Inserisci(stc_j2_dipdir.ToString)
            ' The tension-crack row is added only when stc_jtr_presente is exactly 1. Any other
            ' value leaves the table with four plane rows.
            If stc_jtr_presente = 1 Then
                riga = New RelTabRiga(tab)
                cela = New RelTabCella(riga)
                cela.Inserisci("Jtr", New RelStileTes(False, True))
                cela.Inserisci(" (giunto di trazione)")
                cela = New RelTabCella(riga)
                cela.Inserisci(stc_jtr_dip.ToString)
                cela = New RelTabCella(riga)
                cela.Inserisci(stc_jtr_dipdir.ToString)
            End If
            par = New RelEParagrafo(rl)
            par.Inserisci("H", New RelStileTes(False, True))
            par.Inserisci(" = " & (stc_H / 100).ToString & " m (altezza del fronte presa rispetto alla discontinuità J1)")
            ' The crack distance line follows the same flag as the table row, so the two always
            ' appear together or not at all.
            If stc_jtr_presente = 1 Then
                par = New RelEParagrafo(rl)
                par.Inserisci("D", New RelStileTes(False, True))
                ' stc_D is converted from centimetres to metres like H, so 350 prints as "D = 3.5
                ' m".
                par.Inserisci(" = " & (stc_D / 100).ToString & " m (distanza del giunto di trazione dal ciglio del versante (lungo J1))")
            End If

            ' FileImg is reassigned before each check. A view is added only if its file exists,
            ' and the spacer paragraph sits inside the same test, so a missing file leaves no
            ' blank line behind.
            FileImg = g_dp.DirLavoro & "\IS_Gr_3D.jpg.tmp"
            If File.Exists(FileImg) Then
                par = New RelEParagrafo(rl)
                par.Inserisci("")
                ril = New RelEImmagine(FileImg, RelImmagine.RelImgFormato.Jpeg, _
                                       RelStileImm.RelDimImmagine.Grande, 17, 12, rl)
            End If
            FileImg = g_dp.DirLavoro & "\IS_Gr_Fronte.jpg.tmp"
            If File.Exists(FileImg) Then
                par = New RelEParagrafo(rl)
                par.Inserisci("")
                ril = New RelEImmagine(FileImg, RelImmagine.RelImgFormato.Jpeg, _
                                       RelStileImm.RelDimImmagine.Grande, 17, 12, rl)
            End If
            FileImg = g_dp.DirLavoro & "\IS_Gr_Lato.jpg.tmp"
            If File.Exists(FileImg) Then
                par = New RelEParagrafo(rl)
                par.Inserisci("")
                ril = New RelEImmagine(FileImg, RelImmagine.RelImgFormato.Jpeg, _
                                       RelStileImm.RelDimImmagine.Grande, 17, 12, rl)
            End If
            FileImg = g_dp.DirLavoro & "\IS_Gr_Sopra.jpg.tmp"
            If File.Exists(FileImg) Then
                par = New RelEParagrafo(rl)
                par.Inserisci("")
                ril = New RelEImmagine(FileImg, RelImmagine.RelImgFormato.Jpeg, _
                                       RelStileImm.RelDimImmagine.Grande, 17, 12, rl)
            End If

            par = New RelEParagrafo(rl)
            ' Resistance block for the complete method: separate friction and cohesion per base
            ' plane, plus unit weights.
            par.Inserisci("resistenze :", New RelStileTes(True, False))

            par = New RelEParagrafo(rl)
            ' Values are printed as stored, with the units written into the text. No conversion is
            ' applied here, unlike H and D.
            par.Inserisci("- phi j1 = " & stc_j1_phi.ToString & "° (angolo di attrito lungo j1)")
            par = New RelEParagrafo(rl)
            par.Inserisci("- phi j2 = " & stc_j2_phi.ToString & "° (angolo di attrito lungo j2)")
            par = New RelEParagrafo(rl)
            par.Inserisci("- c' j1 = " & stc_j1_coe.ToString & " daN/cmq (coesione lungo j1)")
            par = New RelEParagrafo(rl)
            par.Inserisci("- c' j2 = " & stc_j2_coe.ToString & " daN/cmq (coesione lungo j2)")
            par = New RelEParagrafo(rl)
            ' Rock and water unit weights come after the strength values and are printed without
            ' rounding.
            par.Inserisci("- gr = " & stc_gr.ToString & " daN/cmc (peso di volume della roccia)")
            par = New RelEParagrafo(rl)
            par.Inserisci("- gw = " & stc_gw.ToString & " daN/cmc (peso di volume dell' acqua)")

            ' The anchor table appears only when at least one anchor exists. With zero, neither
            ' the label nor the table is created.
            If stc_tir_num > 0 Then
                par = New RelEParagrafo(rl)
                par.Inserisci("tiranti :", New RelStileTes(True, False))
                ' Six columns: anchor number, X, Y, dip, dip direction and intensity. The header
                ' row uses the same grey styling as the geometry table.
                tab = New RelETabella(rl)
                riga = New RelTabRiga(tab)
                cela = New RelTabCella(riga)
                cela.StileCrea()
                cela.Stile.SfoColore = Drawing.Color.LightGray
                cela.Inserisci("tir.", New RelStileTes(True, True))
                cela = New RelTabCella(riga)
                cela.StileCrea()
                cela.Stile.SfoColore = Drawing.Color.LightGray
                cela.Inserisci("X [cm]", New RelStileTes(True, True))
                cela = New RelTabCella(riga)
                cela.StileCrea()
                cela.Stile.SfoColore = Drawing.Color.LightGray
                cela.Inserisci("Y [cm]", New RelStileTes(True, True))
                cela = New RelTabCella(riga)
                cela.StileCrea()
                cela.Stile.SfoColore = Drawing.Color.LightGray
                cela.Inserisci("dip [°]", New RelStileTes(True, True))
                cela = New RelTabCella(riga)
                cela.StileCrea()
                cela.Stile.SfoColore = Drawing.Color.LightGray
                cela.Inserisci("dip-dir [°]", New RelStileTes(True, True))
                cela = New RelTabCella(riga)
                cela.StileCrea()
                cela.Stile.SfoColore = Drawing.Color.LightGray
                cela.Inserisci("intensità [daN]", New RelStileTes(True, True))
                ' The loop reads indices 0 to stc_tir_num - 1 from each anchor array, so every
                ' array must hold at least that many entries. The first column shows i + 1, so
                ' with two anchors the rows read 1 and 2.
                For i As Integer = 0 To stc_tir_num - 1
                    riga = New RelTabRiga(tab)
                    cela = New RelTabCella(riga)
                    cela.Inserisci((i + 1).ToString, New RelStileTes(True, False))
                    cela = New RelTabCella(riga)
                    ' Coordinates, orientation and intensity are written as stored, with no
                    ' rounding.
                    cela.Inserisci(stc_tir_x(i).ToString)
                    cela = New RelTabCella(riga)
                    cela.Inserisci(stc_tir_y(i).ToString)
                    cela = New RelTabCella(riga)
                    cela.Inserisci(stc_tir_dip(i).ToString)
                    cela = New RelTabCella(riga)
                    cela.Inserisci(stc_tir_dipdir(i).ToString)
                    cela = New RelTabCella(riga)
                    cela.Inserisci(stc_tir_int(i).ToString)
                Next
            End If
            ' External forces use exactly the same layout and rules as the anchors, driven by
            ' stc_foe_num and the stc_foe arrays.
            If stc_foe_num > 0 Then
                par = New RelEParagrafo(rl)
                par.Inserisci("forze :", New RelStileTes(True, False))
                tab = New RelETabella(rl)
                riga = New RelTabRiga(tab)
                cela = New RelTabCella(riga)
                cela.StileCrea()
                cela.Stile.SfoColore = Drawing.Color.LightGray
                cela.Inserisci("forza", New RelStileTes(True, True))
                cela = New RelTabCella(riga)
                cela.StileCrea()
                cela.Stile.SfoColore = Drawing.Color.LightGray
                cela.Inserisci("X [cm]", New RelStileTes(True, True))
                cela = New RelTabCella(riga)
                cela.StileCrea()
                cela.Stile.SfoColore = Drawing.Color.LightGray
                cela.Inserisci("Y [cm]", New RelStileTes(True, True))
                cela = New RelTabCella(riga)
                cela.StileCrea()
                cela.Stile.SfoColore = Drawing.Color.LightGray
                cela.Inserisci("dip [°]", New RelStileTes(True, True))
                cela = New RelTabCella(riga)
                cela.StileCrea()
                cela.Stile.SfoColore = Drawing.Color.LightGray
                cela.Inserisci("dip-dir [°]", New RelStileTes(True, True))
                cela = New RelTabCella(riga)
                cela.StileCrea()
                cela.Stile.SfoColore = Drawing.Color.LightGray
                cela.Inserisci("intensità [daN]", New RelStileTes(True, True))
                ' Same indexing rule as the anchor loop: zero-based arrays with one-based row
                ' numbers.
                For i As Integer = 0 To stc_foe_num - 1
                    riga = New RelTabRiga(tab)
                    cela = New RelTabCella(riga)
                    cela.Inserisci((i + 1).ToString, New RelStileTes(True, False))
                    cela = New RelTabCella(riga)
                    cela.Inserisci(stc_foe_x(i).ToString)
                    cela = New RelTabCella(riga)
                    cela.Inserisci(stc_foe_y(i).ToString)
                    cela = New RelTabCella(riga)
                    cela.Inserisci(stc_foe_dip(i).ToString)
                    cela = New RelTabCella(riga)
                    cela.Inserisci(stc_foe_dipdir(i).ToString)
                    cela = New RelTabCella(riga)
                    cela.Inserisci(stc_foe_int(i).ToString)
                Next
            End If
            '...risultati
            par = New RelEParagrafo(rl)
            ' The results heading and the intro sentence are printed even if none of the five
            ' cases below is flagged as computed.
            par.Inserisci("risultati :", New RelStileTes(True, False))

            par = New RelEParagrafo(rl)
            ' The five case blocks below are always checked in the same fixed order, and each one
            ' prints only when its _ok flag is set.
            par.Inserisci("sono stati calcolati in automatico i fattori di sicurezza relativi alle seguenti possibili situazioni :")

            '...numero casi trovati
            Dim NumCasi As Integer = 0
            ' NumCasi is bumped only for cases that print, so numbering has no gaps. If cases 1
            ' and 3 are skipped, case 2 appears as "1)" and case 4 as "2)".
            If stc_fs_compl_1_ok Then
                NumCasi = NumCasi + 1
                par = New RelEParagrafo(rl)
                par.Inserisci(NumCasi.ToString & ") CON ACQUA nel giunto di trazione, lungo piano di scivolamento e " & _
                              "CON FORZE (tiranti,forze esterne) :", New RelStileTes(True, False))
                par = New RelEParagrafo(rl)
                ' The test uses the unrounded value and counts equality as passing. With a minimum
                ' of 1.3, a value of 1.29996 prints as "1.3" yet still takes the red style.
                If stc_fs_compl_1 >= st3d_coeff_fsmin Then
                    par.Inserisci("- fattore di sicurezza = " & Round(stc_fs_compl_1, 3).ToString, New RelStileTes(False, True))
                Else
                    ' Values below st3d_coeff_fsmin are written in red so that failing cases stand
                    ' out.
                    par.Inserisci("- fattore di sicurezza = " & Round(stc_fs_compl_1, 3).ToString, New RelStileTes(Drawing.Color.Red, False, True))
                End If
                ' When SSM1_Si is set, two extra lines follow with the kv+ and kv- safety factors.
                ' Each is checked against the same minimum and turns red on its own if it falls
                ' short.
                If SSM1_Si = True Then
                    par = New RelEParagrafo(rl)
                    If stc_fs_compl_1_ssmSU >= st3d_coeff_fsmin Then
                        par.Inserisci("- fattore di sicurezza (kv+)= " & Round(stc_fs_compl_1_ssmSU, 3).ToString, New RelStileTes(False, True))
                    Else
                        par.Inserisci("- fattore di sicurezza (kv+)= " & Round(stc_fs_compl_1_ssmSU, 3).ToString, New RelStileTes(Drawing.Color.Red, False, True))
                    End If
                    par = New RelEParagrafo(rl)
                    If stc_fs_compl_1_ssmGIU >= st3d_coeff_fsmin Then
                        par.Inserisci("- fattore di sicurezza (kv-)= " & Round(stc_fs_compl_1_ssmGIU, 3).ToString, New RelStileTes(False, True))
                    Else
                        par.Inserisci("- fattore di sicurezza (kv-)= " & Round(stc_fs_compl_1_ssmGIU, 3).ToString, New RelStileTes(Drawing.Color.Red, False, True))
                    End If
                End If
            End If
            '............................................................
            If stc_fs_compl_2_ok Then
                ' Case 2 describes water in the crack only and no forces. The block structure,
                ' threshold tests and seismic lines match case 1.
                NumCasi = NumCasi + 1
                par = New RelEParagrafo(rl)
                par.Inserisci(NumCasi.ToString & ") CON ACQUA nel SOLO giunto e " & _
                              "SENZA FORZE (tiranti,forze esterne) :", New RelStileTes(True, False))
                par = New RelEParagrafo(rl)
                If stc_fs_compl_2 >= st3d_coeff_fsmin Then
                    par.Inserisci("- fattore di sicurezza = " & Round(stc_fs_compl_2, 3).ToString, New RelStileTes(False, True))
                Else
                    par.Inserisci("- fattore di sicurezza = " & Round(stc_fs_compl_2, 3).ToString, New RelStileTes(Drawing.Color.Red, False, True))
                End If
                If SSM1_Si = True Then
                    par = New RelEParagrafo(rl)
                    If stc_fs_compl_2_ssmSU >= st3d_coeff_fsmin Then
                        par.Inserisci("- fattore di sicurezza (kv+)= " & Round(stc_fs_compl_2_ssmSU, 3).ToString, New RelStileTes(False, True))
                    Else
                        par.Inserisci("- fattore di sicurezza (kv+)= " & Round(stc_fs_compl_2_ssmSU, 3).ToString, New RelStileTes(Drawing.Color.Red, False, True))
                    End If
                    par = New RelEParagrafo(rl)
                    If stc_fs_compl_2_ssmGIU >= st3d_coeff_fsmin Then
                        par.Inserisci("- fattore di sicurezza (kv-)= " & Round(stc_fs_compl_2_ssmGIU, 3).ToString, New RelStileTes(False, True))
                    Else
                        par.Inserisci("- fattore di sicurezza (kv-)= " & Round(stc_fs_compl_2_ssmGIU, 3).ToString, New RelStileTes(Drawing.Color.Red, False, True))
                    End If
                End If
            End If
            '............................................................
            If stc_fs_compl_3_ok Then
                ' Case 3 is the dry case with no forces, with the same display rules.
                NumCasi = NumCasi + 1
                par = New RelEParagrafo(rl)
                par.Inserisci(NumCasi.ToString & ") SENZA ACQUA e " & _
                              "SENZA FORZE (tiranti,forze esterne) :", New RelStileTes(True, False))
                par = New RelEParagrafo(rl)
                If stc_fs_compl_3 >= st3d_coeff_fsmin Then
                    par.Inserisci("- fattore di sicurezza = " & Round(stc_fs_compl_3, 3).ToString, New RelStileTes(False, True))
                Else
                    par.Inserisci("- fattore di sicurezza = " & Round(stc_fs_compl_3, 3).ToString, New RelStileTes(Drawing.Color.Red, False, True))
                End If
                If SSM1_Si = True Then
                    par = New RelEParagrafo(rl)
                    If stc_fs_compl_3_ssmSU >= st3d_coeff_fsmin Then
                        par.Inserisci("- fattore di sicurezza (kv+)= " & Round(stc_fs_compl_3_ssmSU, 3).ToString, New RelStileTes(False, True))
                    Else
                        par.Inserisci("- fattore di sicurezza (kv+)= " & Round(stc_fs_compl_3_ssmSU, 3).ToString, New RelStileTes(Drawing.Color.Red, False, True))
                    End If
                    par = New RelEParagrafo(rl)
                    If stc_fs_compl_3_ssmGIU >= st3d_coeff_fsmin Then
                        par.Inserisci("- fattore di sicurezza (kv-)= " & Round(stc_fs_compl_3_ssmGIU, 3).ToString, New RelStileTes(False, True))
                    Else
                        par.Inserisci("- fattore di sicurezza (kv-)= " & Round(stc_fs_compl_3_ssmGIU, 3).ToString, New RelStileTes(Drawing.Color.Red, False, True))
                    End If
                End If
            End If
            '............................................................
            If stc_fs_compl_4_ok Then
                ' Case 4 has water in the crack only, with forces applied, again with the same
                ' display rules.
                NumCasi = NumCasi + 1
                par = New RelEParagrafo(rl)
                par.Inserisci(NumCasi.ToString & ") CON ACQUA nel SOLO giunto di trazione e " & _
                              "CON FORZE (tiranti,forze esterne) :", New RelStileTes(True, False))
                par = New RelEParagrafo(rl)
                If stc_fs_compl_4 >= st3d_coeff_fsmin Then
                    par.Inserisci("- fattore di sicurezza = " & Round(stc_fs_compl_4, 3).ToString, New RelStileTes(False, True))
                Else
                    par.Inserisci("- fattore di sicurezza = " & Round(stc_fs_compl_4, 3).ToString, New RelStileTes(Drawing.Color.Red, False, True))
                End If
                If SSM1_Si = True Then
                    par = New RelEParagrafo(rl)
                    If stc_fs_compl_4_ssmSU >= st3d_coeff_fsmin Then
                        par.Inserisci("- fattore di sicurezza (kv+)= " & Round(stc_fs_compl_4_ssmSU, 3).ToString, New RelStileTes(False, True))
                    Else
                        par.Inserisci("- fattore di sicurezza (kv+)= " & Round(stc_fs_compl_4_ssmSU, 3).ToString, New RelStileTes(Drawing.Color.Red, False, True))
                    End If
                    par = New RelEParagrafo(rl)
                    If stc_fs_compl_4_ssmGIU >= st3d_coeff_fsmin Then
                        par.Inserisci("- fattore di sicurezza (kv-)= " & Round(stc_fs_compl_4_ssmGIU, 3).ToString, New RelStileTes(False, True))
                    Else
                        par.Inserisci("- fattore di sicurezza (kv-)= " & Round(stc_fs_compl_4_ssmGIU, 3).ToString, New RelStileTes(Drawing.Color.Red, False, True))
                    End If
                End If
            End If
            '............................................................
            If stc_fs_compl_5_ok Then
                ' Unlike cases 1 to 4, case 5 has no fixed heading: its description is assembled
                ' from three flags for crack water, plane water and forces.
                NumCasi = NumCasi + 1
                Dim frase As String = ""
                If stc_fs_compl_5_ok_AG Then
                    ' When crack water is present, its percentage is printed with plain ToString
                    ' inside the parentheses.
                    frase = frase & NumCasi.ToString & ") CON ACQUA nel giunto di trazione ( " & stc_fs_compl_5_ok_AG_prc.ToString & " % ),"
                Else
                    frase = frase & NumCasi.ToString & ") SENZA ACQUA nel giunto di trazione,"
                End If

                If stc_fs_compl_5_ok_AP Then
                    ' If crack water was already stated, the plane clause omits "CON ACQUA" so the
                    ' wording is not repeated. With both flags set at 50 and 30 and no forces, the
                    ' text reads "n) CON ACQUA nel giunto di trazione ( 50 % ), lungo i piani di
                    ' scivolamento ( 30 % ), SENZA FORZE (tiranti,forze esterne):".
                    If stc_fs_compl_5_ok_AG Then
                        frase = frase & " lungo i piani di scivolamento ( " & stc_fs_compl_5_ok_AP_prc.ToString & " % ),"
                    Else
                        frase = frase & " CON ACQUA lungo i piani di scivolamento ( " & stc_fs_compl_5_ok_AP_prc.ToString & " % ),"
                    End If
                Else
                    frase = frase & " SENZA ACQUA lungo i piani di scivolamento,"
                End If

                ' The forces clause always ends the sentence with a colon, whichever way the flag
                ' is set.
                If stc_fs_compl_5_ok_FO Then
                    frase = frase & " CON FORZE (tiranti,forze esterne):"
                Else
                    frase = frase & " SENZA FORZE (tiranti,forze esterne):"
                End If

                par = New RelEParagrafo(rl)
                ' The assembled sentence goes out as one styled run, like the fixed headings of
                ' the other cases.
                par.Inserisci(frase, New RelStileTes(True, False))

                par = New RelEParagrafo(rl)
                ' Same threshold and red-style rule as the other cases, including the kv+ and kv-
                ' lines when SSM1_Si is set.
                If stc_fs_compl_5 >= st3d_coeff_fsmin Then
                    par.Inserisci("- fattore di sicurezza = " & Round(stc_fs_compl_5, 3).ToString, New RelStileTes(False, True))
                Else
                    par.Inserisci("- fattore di sicurezza = " & Round(stc_fs_compl_5, 3).ToString, New RelStileTes(Drawing.Color.Red, False, True))
                End If
                If SSM1_Si = True Then
                    par = New RelEParagrafo(rl)
                    If stc_fs_compl_5_ssmSU >= st3d_coeff_fsmin Then
                        par.Inserisci("- fattore di sicurezza (kv+)= " & Round(stc_fs_compl_5_ssmSU, 3).ToString, New RelStileTes(False, True))
                    Else
                        par.Inserisci("- fattore di sicurezza (kv+)= " & Round(stc_fs_compl_5_ssmSU, 3).ToString, New RelStileTes(Drawing.Color.Red, False, True))
                    End If
                    par = New RelEParagrafo(rl)
                    If stc_fs_compl_5_ssmGIU >= st3d_coeff_fsmin Then
                        par.Inserisci("- fattore di sicurezza (kv-)= " & Round(stc_fs_compl_5_ssmGIU, 3).ToString, New RelStileTes(False, True))
                    Else
                        par.Inserisci("- fattore di sicurezza (kv-)= " & Round(stc_fs_compl_5_ssmGIU, 3).ToString, New RelStileTes(Drawing.Color.Red, False, True))
                    End If
                End If

            End If
            '............................................................
            par = New RelEParagrafo(rl)
            ' The block summary is printed in the complete branch whatever the case flags are,
            ' with volume and weight rounded to two decimals.
            par.Inserisci("- volume blocco = " & Round(stc_volume, 2).ToString & " mc")
            par = New RelEParagrafo(rl)
            par.Inserisci("- peso blocco = " & Round(stc_peso, 2).ToString & " tonnellate")
            par = New RelEParagrafo(rl)
            ' The trend of the J1–J2 intersection line is rounded to one decimal for both angles,
            ' so 34.27 prints as 34.3.
            par.Inserisci("- retta di intersezioni j1 j2 : " & "dip = " & Round(stc_int_dip, 1).ToString & _
                          "°, dip-direction = " & Round(stc_int_dipdir, 1).ToString & "°.")

        End If

    End Sub


#End Region


End Module
