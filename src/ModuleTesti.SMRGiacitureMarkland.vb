' Assembles the sections of a rock-mass report: the SMR (Romana), n (Jasarevic & Kovacevic) and
' SRMR (Robertson) classification summaries, a table of discontinuity planes with stereogram
' figures, and one section per Markland test. Each routine receives the report object and attaches
' each new title, paragraph, table and image to it, in the order the code creates them. The values
' come from module-level variables (roma_*, jek_*, rob_*, g_*, flags such as fronte_ok and rel_4),
' so those must be computed before a report is built. The Crea* functions each start a fresh
' RelRelazione, fill it through the matching routine and return it. Figures are drawn by
' ModuleDisegni into temporary files and then embedded as EMF images.
Imports System.IO
Imports OmniaIS
Imports System.Math
Partial Module ModuleTesti

#Region "Relazione indice classificazione roma"


    'creo la relazione di classificazione secondo Romana (1972)
    Private Sub RelazioneROMA(ByVal rl As RelRelazione)

        ' Every element gets rl in its constructor, so t and p only hold the element most recently
        ' created.
        Dim t As RelETitolo
        Dim p As RelEParagrafo


        ' A level-2 heading opens the SMR section, and the other sections below use the same
        ' level.
        t = New RelETitolo("Relazione sulla classificazione mediante l'indice SMR, Romana (1972)", 2, rl)

        p = New RelEParagrafo(rl)
        p.Inserisci("Le scelte dell'utente sono elencate e riassunte nei punti seguenti:")

        p = New RelEParagrafo(rl)
        p.Inserisci(" Parametri derivati dalla precedente classificazione di Bieniawski : ")

        p = New RelEParagrafo(rl)
        ' The A1–A5 descriptions come from RMRTestoP1 to RMRTestoP5, so the Bieniawski RMR choices
        ' must already be set when this runs.
        p.Inserisci(" - A1 (Resistenza a compressione monoassiale della roccia intatta):  " & RMRTestoP1())
        p = New RelEParagrafo(rl)
        p.Inserisci(" - A2 (Indice di recupero percentuale modificato RQD (RockQualityDesignation):  " & RMRTestoP2())
        p = New RelEParagrafo(rl)
        p.Inserisci(" - A3 (Spaziatura delle discontinuità):  " & RMRTestoP3())
        p = New RelEParagrafo(rl)
        p.Inserisci(" - A4 (Condizioni delle discontinuità):  " & RMRTestoP4())
        p = New RelEParagrafo(rl)
        p.Inserisci(" - A5 (Venute d'acqua):  " & RMRTestoP5())

        p = New RelEParagrafo(rl)
        p.Inserisci(" Parametri calcolati : ")

        p = New RelEParagrafo(rl)
        ' F1 and its two dip directions are printed with the default ToString, so the decimal
        ' separator follows the current culture.
        p.Inserisci(" - F1 (immersione del giunto più sfavorevole =" & roma_F1_immGiunto.ToString() & "°, immersione del fronte della scarpata = " & roma_F1_immFronte.ToString() & "°, F1 =  " & roma_F1_valore.ToString())
        p = New RelEParagrafo(rl)
        ' Only F2 gets a fixed format: N2 gives two decimals with group separators, so a value of
        ' 0.7 prints as 0.70.
        p.Inserisci(" - F2 (inclinazione del giunto più sfavorevole =" & roma_F2_inclGiunto.ToString() & "°, F2 =  " & String.Format("{0:N2}", roma_F2_valore))
        p = New RelEParagrafo(rl)
        ' F3 shows roma_F2_inclGiunto as the joint inclination, so the F2 and F3 lines always
        ' report the same joint dip.
        p.Inserisci(" - F3  (inclinazione del giunto più sfavorevole =" & roma_F2_inclGiunto.ToString() & "°, inclinazione del versante = " & roma_F3_inclVers.ToString() & "°, F3 =  " & roma_F3_valore.ToString() & ", orientamento giunti " & roma_F3_txt)
        p = New RelEParagrafo(rl)
        p.Inserisci(" - F4  ( " & roma_F4_txt & " )")
        p = New RelEParagrafo(rl)
        ' roma_calcolato is joined to the text by implicit string conversion, with no rounding.
        p.Inserisci("e si è pervenuto ad un indice SMR pari a:  " & roma_calcolato & " - " & roma_calcolato_txt)


    End Sub

#End Region

#Region "Relazione indice classificazione roman"


    'creo la relazione di classificazione aggiuntiva secondo Jasarevic & Kovacevic
    Private Sub RelazioneJEK(ByVal rl As RelRelazione)

        Dim t As RelETitolo
        Dim p As RelEParagrafo


        ' This heading opens the optional Jasarevic & Kovacevic section.
        t = New RelETitolo("Relazione sulla classificazione mediante l'indice n, Jasarevic & Kovacevic", 2, rl)

        p = New RelEParagrafo(rl)
        p.Inserisci("Le scelte dell'utente sono elencate e riassunte nei punti seguenti:")

        p = New RelEParagrafo(rl)
        ' The eleven jek_*_txt strings are inserted exactly as they were stored.
        p.Inserisci(" - resistenza a compressione uniassiale della roccia intatta :   " & jek_1_txt)
        p = New RelEParagrafo(rl)
        p.Inserisci(" - indice point load misurato perpendicolarmente alla discontinuità principale :   " & jek_2_txt)
        p = New RelEParagrafo(rl)
        p.Inserisci(" - indice point load misurato parallelamente alla discontinuità principale :   " & jek_3_txt)
        p = New RelEParagrafo(rl)
        p.Inserisci(" - velocità sismica delle onde longitudinali :   " & jek_4_txt)
        p = New RelEParagrafo(rl)
        p.Inserisci(" - velocità sismica di riferimento (roccia intatta) delle onde longitudinali :   " & jek_5_txt)
        p = New RelEParagrafo(rl)
        p.Inserisci(" - inclinazione della discontinuità più sfavorevole :   " & jek_6_txt)
        p = New RelEParagrafo(rl)
        p.Inserisci(" - venute d'acqua :   " & jek_7_txt)
        p = New RelEParagrafo(rl)
        p.Inserisci(" - indice di recupero percentuale modificato :   " & jek_8_txt)
        p = New RelEParagrafo(rl)
        p.Inserisci(" - numero di giunti per m3 :   " & jek_9_txt)
        p = New RelEParagrafo(rl)
        p.Inserisci(" - spaziatura delle discontinuità :   " & jek_10_txt)
        p = New RelEParagrafo(rl)
        p.Inserisci(" - proprietà dei giunti :   " & jek_11_txt)
        p = New RelEParagrafo(rl)
        ' Math.Round to 2 decimals uses the default to-even midpoint rule, so 3.14159 prints as
        ' 3.14.
        p.Inserisci("e si è pervenuto ad un indice n pari a:  " & Math.Round(jek_calcolato, 2).ToString)
        p = New RelEParagrafo(rl)
        p.Inserisci("")

        ' jek_rmrc_ok decides whether the derived RMRc block with cohesion, friction angle and
        ' modulus appears, or only a single sentence saying it was not computed.
        If jek_rmrc_ok Then
            p = New RelEParagrafo(rl)
            p.Inserisci("Si è calcolato anche l'indice RMRc = " & Math.Round(jek_rmrc, 2).ToString() & " derivandone le seguenti caratteristiche :")
            p = New RelEParagrafo(rl)
            ' The kPa, ° and MPa units are fixed labels, and each value is only rounded to two
            ' decimals before printing.
            p.Inserisci(" +   C = " & Math.Round(jek_coe, 2).ToString() & " kPa")
            p = New RelEParagrafo(rl)
            p.Inserisci(" +   Phi = " & Math.Round(jek_phi, 2).ToString() & " °")
            p = New RelEParagrafo(rl)
            p.Inserisci(" +   E = " & Math.Round(jek_E, 2).ToString() & " MPa")
        Else
            p = New RelEParagrafo(rl)
            p.Inserisci("Non si è calcolato l'indice RMRc.")
        End If


    End Sub

#End Region

#Region "Relazione indice classificazione roman"

    'creo la relazione di classificazione aggiuntiva secondo Robertson
    Private Sub RelazioneROB(ByVal rl As RelRelazione)

        Dim t As RelETitolo
        Dim p As RelEParagrafo


        ' This heading opens the optional Robertson SRMR section.
        t = New RelETitolo("Relazione sulla classificazione mediante l'indice SRMR, Robertson", 2, rl)

        p = New RelEParagrafo(rl)
        p.Inserisci("Le scelte dell'utente sono elencate e riassunte nei punti seguenti:")

        p = New RelEParagrafo(rl)
        p.Inserisci(" - valore derivato dalla resistenza della roccia intatta :   " & rob_A1_txt)
        p = New RelEParagrafo(rl)
        p.Inserisci(" - valore derivato da Rock Quality Designation Index (Indice RQD):   " & rob_A2_txt)
        p = New RelEParagrafo(rl)
        p.Inserisci(" - valore derivato dalla spaziatura delle discontinuità :   " & rob_A3_txt)
        p = New RelEParagrafo(rl)
        p.Inserisci(" - valore derivato dalle condizioni delle discontinuità :   " & rob_A4_txt)
        p = New RelEParagrafo(rl)
        ' The SRMR value is rounded to two decimals in the same way as the n index above.
        p.Inserisci("e si è pervenuto ad un indice SRMR pari a:  " & Math.Round(rob_calcolato, 2).ToString)
        p = New RelEParagrafo(rl)
        p.Inserisci("")

        ' Which sentence appears, below or above 40, depends only on the rob_CoePhi flag and not
        ' on rob_calcolato itself.
        If rob_CoePhi Then
            p = New RelEParagrafo(rl)
            p.Inserisci("Essendo l' SRMR < 40 si sono potuti calcolare: ")
            p = New RelEParagrafo(rl)
            ' rob_coe, rob_phi and rob_cls are concatenated as they are, with no rounding or units
            ' added.
            p.Inserisci(" +   C = " & rob_coe)
            p = New RelEParagrafo(rl)
            p.Inserisci(" +   Phi = " & rob_phi)
            p = New RelEParagrafo(rl)
            p.Inserisci(" +   classe = " & rob_cls)
        Else
            p = New RelEParagrafo(rl)
            p.Inserisci("Essendo l' SRMR > 40 non si sono potuti calcolare c, phi e classe. ")
        End If
    End Sub

#End Region


#Region "Relazione Giaciture"
    ''' <summary>
    ''' Creates an empty report, fills it with the orientation section and any Markland tests, and
    ''' returns it.
    ''' </summary>
    Public Function CreaRelazioneGiaciture() As RelRelazione

        Dim output As New RelRelazione

        RelazioneGiaciture(output)
        Return output
    End Function


    ''' <summary>
    ''' Builds up to three independent parts. The plane table and figures 1–2 need g_numgia &gt; 0,
    ''' figure 3 needs giac_densElab, and the Markland tests need rel_4.
    ''' </summary>
    Private Sub RelazioneGiaciture(ByVal rl As RelRelazione)

        Dim i As Integer
        Dim image As RelEImmagine
        Dim t As RelETitolo
        Dim p As RelEParagrafo
        Dim tabG As OmniaIS.RelETabella
        Dim r As OmniaIS.RelTabRiga
        'cella 
        Dim c As OmniaIS.RelTabCella
        ' The same path variable is reused for each temporary image file in turn.
        Dim nomePathIm As String

        'se il numero dei piani della giacitura è diveso da zero
        If g_numgia > 0 Then

            'titolo della relazione
            t = New RelETitolo("Relazione sulla giaciture rilevate", 2, rl)

            p = New RelEParagrafo(rl)
            p.Inserisci("Sono stati inseriti i seguenti piani di giacitura con i rispettivi valori di Dip e Dip-direction:")

            p = New RelEParagrafo(rl)
            p.Inserisci("")
            ' The slope front is stated only when one was entered.
            If fronte_ok Then
                p = New RelEParagrafo(rl)
                p.Inserisci(String.Format(" - Fronte: dip (inclinazione) = {0} ; dipdir (immersione) = {1}", g_dip_fronte, g_dipdir_fronte))
            End If

            p = New RelEParagrafo(rl)
            p.Inserisci("")

            ' The table has four columns: one header row with a light-gray background, then one
            ' row per plane.
            tabG = New OmniaIS.RelETabella(rl)

            r = New OmniaIS.RelTabRiga(tabG)

            ' Each header cell creates its own style with StileCrea before its background colour
            ' is set, while the data cells keep the default style.
            c = New OmniaIS.RelTabCella(r)
            c.StileCrea()
            c.Stile.SfoColore = Color.LightGray
            c.Inserisci("Indice")

            c = New OmniaIS.RelTabCella(r)
            c.StileCrea()
            c.Stile.SfoColore = Color.LightGray
            c.Inserisci("Nome Piano")

            c = New OmniaIS.RelTabCella(r)
            c.StileCrea()
            c.Stile.SfoColore = Color.LightGray
            c.Inserisci("Dip")

            c = New OmniaIS.RelTabCella(r)
            c.StileCrea()
            c.Stile.SfoColore = Color.LightGray
            c.Inserisci("Dip-direction")

            ' g_nome, g_dip and g_dipdir must each hold at least g_numgia entries. The index is
            ' shown one-based (i = 0 prints "1"), and N1 turns a dip of 45 into "45.0".
            For i = 0 To g_numgia - 1
                r = New OmniaIS.RelTabRiga(tabG)

                c = New OmniaIS.RelTabCella(r)
                c.Inserisci(String.Format("{0:N0}", i + 1))
                c = New OmniaIS.RelTabCella(r)
                c.Inserisci(g_nome(i))
                c = New OmniaIS.RelTabCella(r)
                c.Inserisci(String.Format("{0:N1}", g_dip(i)))
                c = New OmniaIS.RelTabCella(r)
                c.Inserisci(String.Format("{0:N1}", g_dipdir(i)))

            Next

            p = New RelEParagrafo(rl)
            ' Figure 4 is named in the caption only when the Markland tests are appended below and
            ' RelazioneMarkland draws them: a slope front and a positive first friction angle.
            If rel_4 And fronte_ok And g_attrito_markI(0) > 0 Then
                p.Inserisci("Stereogramma ottenuto con giaciture e poli (Fig.1-2), percentuale di densità ricavata(Fig.3) e Test di Markland(Fig.4): ")

            Else
                p.Inserisci("Stereogramma ottenuto con giaciture e poli (Fig.1-2) e percentuale di densità ricavata(Fig.3): ")
            End If
            ' GetTempFileName reserves a unique temporary file, and SalvaDisegnoGiaciture writes a
            ' 600×600 drawing into it, which is then embedded as EMF at half size. This code does
            ' not delete the file afterwards.
            nomePathIm = System.IO.Path.GetTempFileName
            ModuleDisegni.SalvaDisegnoGiaciture(nomePathIm, 600, 600)
            image = New RelEImmagine(nomePathIm, OmniaIS.RelImmagine.RelImgFormato.Emf, OmniaIS.RelStileImm.RelDimImmagine.Half, 17, 12, rl)

            ' Each figure caption is a separate paragraph placed after its image.
            p = New RelEParagrafo(rl)
            p.Inserisci("( Figura " & "1 - stereogramma polare con piani e poli. )")


            nomePathIm = System.IO.Path.GetTempFileName
            ModuleDisegni.SalvaDisegnoPoli(nomePathIm, 600, 600)
            image = New RelEImmagine(nomePathIm, OmniaIS.RelImmagine.RelImgFormato.Emf, OmniaIS.RelStileImm.RelDimImmagine.Half, 17, 12, rl)

            p = New RelEParagrafo(rl)
            p.Inserisci("( Figura " & "2 - stereogramma polare con poli. )")

        End If

        ' This check sits outside the g_numgia block, so the density figure can appear even when
        ' no planes were listed.
        If giac_densElab Then
            nomePathIm = System.IO.Path.GetTempFileName

            ModuleDisegni.SalvaDisegnoDensita(nomePathIm, 600, 600)
            image = New RelEImmagine(nomePathIm, OmniaIS.RelImmagine.RelImgFormato.Emf, OmniaIS.RelStileImm.RelDimImmagine.Half, 17, 12, rl)

            p = New RelEParagrafo(rl)
            p.Inserisci("( Figura " & "3 - rappresentazione poli in % di densità. )")

        End If

        ' RelazioneMarkland repeats the front and friction checks itself, so this call can add
        ' nothing when those conditions fail.
        If rel_4 Then

            'test da calclare e inserire come relazione 
            RelazioneMarkland(rl)


        End If
    End Sub

#End Region

#Region "Relazione"
    ''' <summary>
    ''' Builds a report that holds only the Markland test sections.
    ''' </summary>
    Public Function CreaRelazioneMarkland() As RelRelazione

        Dim output As New RelRelazione

        'calcoli per relazioneMarkland
        RelazioneMarkland(output)
        Return output
    End Function


    ''' <summary>
    ''' With no access modifier, this Sub is Public because it is a module member. Both report
    ''' builders in this file call it.
    ''' </summary>
    Sub RelazioneMarkland(ByVal rl As RelRelazione)

        Dim image As RelEImmagine
        Dim t As RelETitolo
        Dim p As RelEParagrafo
        Dim nomePathIm As String


        'se il valore del fronte è true e se l'attrito per il test di markland è diverso da zero
        If fronte_ok And g_attrito_markI(0) > 0 Then

            ' The loop variable is inferred as Integer. The arrays g_attrito_markI, g_dip_markI_1,
            ' g_dipdir_markI_1, g_dip_markI_2 and g_dipdir_markI_2 must each have g_dip_markI_num
            ' entries.
            For i = 0 To g_dip_markI_num - 1

                t = New RelETitolo("Test di Markland n° " & (i + 1).ToString, 2, rl)
                'verrano inserite più figiure di test di markland in relazione al numero inserito
                'imposto l'immagine quadrata
                nomePathIm = System.IO.Path.GetTempFileName
                ' The test index i is passed so that the drawing shows that test's own
                ' discontinuities and friction angle.
                ModuleDisegni.SalvaDisegnoMarkland(nomePathIm, 600, 600, i)
                image = New RelEImmagine(nomePathIm, OmniaIS.RelImmagine.RelImgFormato.Emf, OmniaIS.RelStileImm.RelDimImmagine.Half, 17, 12, rl)

                p = New RelEParagrafo(rl)
                ' Captions are numbered 4_1, 4_2 and so on, from i + 1.
                p.Inserisci("( Figura " & "4" & "_" & (i + 1).ToString & " - schematizzazione del test di Markland n°" & (i + 1).ToString & ")")

                ' Each legend line is built from several Inserisci calls on one paragraph: a dash,
                ' a styled symbol, a colon and then the description.
                p = New RelEParagrafo(rl)
                p.Inserisci("-")
                ' The friction symbol " f" is set in orange italics, while the Fr, D1 and D2
                ' symbols below use the normal style in black, red and blue.
                p.Inserisci(" f", New RelStileTes(Color.Orange, RelStileTes.RelCarTipo.corsivo, RelStileTes.RelPosTesto.normale, False, True))
                p.Inserisci(":")
                p.Inserisci(String.Format(" - angolo di attrito medio fra le discontinuità meccaniche = {0}°", g_attrito_markI(i)))

                p = New RelEParagrafo(rl)
                p.Inserisci("-")
                p.Inserisci("Fr", New RelStileTes(Color.Black, RelStileTes.RelCarTipo.normale, RelStileTes.RelPosTesto.normale, False, True))
                p.Inserisci(":")
                ' The front values are repeated in every test section because all the tests share
                ' one slope front.
                p.Inserisci(String.Format(" - Fronte: dip (inclinazione) = {0}° ; dipdir (immersione) = {1}°", g_dip_fronte, g_dipdir_fronte))
                p = New RelEParagrafo(rl)
                p.Inserisci("-")
                p.Inserisci("D1", New RelStileTes(Color.Red, RelStileTes.RelCarTipo.normale, RelStileTes.RelPosTesto.normale, False, True))
                p.Inserisci(":")
                p.Inserisci(String.Format(" - prima discontinuità: dip = {0}° ; dip-dir = {1}°", g_dip_markI_1(i), g_dipdir_markI_1(i)))
                p = New RelEParagrafo(rl)
                p.Inserisci("-")
                p.Inserisci("D2", New RelStileTes(Color.Blue, RelStileTes.RelCarTipo.normale, RelStileTes.RelPosTesto.normale, False, True))
                p.Inserisci(":")
                p.Inserisci(String.Format(" - seconda discontinuità: dip = {0}° ; dipdir = {1}°", g_dip_markI_2(i), g_dipdir_markI_2(i)))

            Next
        End If
    End Sub

#End Region


#Region "Relazione Cuneo3D"
    ''' <summary>
    ''' Creates an empty report, fills it through RelazioneCuneo3D and returns it.
    ''' </summary>
    Public Function CreaRelazioneCuneo3D() As RelRelazione

        Dim output As New RelRelazione
        RelazioneCuneo3D(output)
        Return output
    End Function

#End Region


End Module
