' Builds the rock-mass survey report. DisegnaIntestazione draws a header block in millimetres onto
' any Graphics, with a logo, the site fields and a footer strip. RelazioneTotale fills a
' RelRelazione from module-wide survey state. It renders the header to a temporary PNG, adds a
' title and an intro paragraph, and then adds sections in a fixed order: classifications,
' orientations, seismic, 2D stability, 3D wedge and rockfall, each gated by rel_* or *_compilato
' flags set elsewhere. Every element is constructed against the shared relazione, so the order of
' these calls is the order of the document.
Imports CalraraIS
Partial Module ModuleTesti
#Region "Intestazione disegni"

    ''' <summary>
    ''' pag_lar is the total header width in millimetres. With the default 171, the logo square sits
    ''' at X 0 to 30 and the fields box at X 32 with width 171-30-4 = 137, ending at 169. Below
    ''' them, at Y 32, are two strips 10 mm high (30/3).
    ''' </summary>
    Public Sub DisegnaIntestazione(ByVal g As Graphics, Optional ByVal pag_lar As Single = 171)
        ' Millimetres at scale 1 make every rectangle number below a millimetre. The caller's
        ' previous unit and scale are overwritten and not restored.
        g.PageUnit = GraphicsUnit.Millimeter
        g.PageScale = 1

        Dim rct_logo_periz As New RectangleF(0, 0, 30, 30) ' logo del perito asseverante

        Dim rct_campi As New RectangleF(rct_logo_periz.Right + 2, rct_logo_periz.Top, pag_lar - rct_logo_periz.Width - 4, rct_logo_periz.Height)

        Dim rct_calrara As New RectangleF(rct_logo_periz.Left, rct_logo_periz.Bottom + 2, rct_logo_periz.Width, rct_logo_periz.Height / 3)
        Dim rct_calrara_d As New RectangleF(rct_campi.Left, rct_campi.Bottom + 2, rct_campi.Width, rct_campi.Height / 3)

        Dim pn As Pen
        Dim fnt As Font
        Dim img As Image

        ' A white fill first, so a logo with transparency or a different aspect ratio shows on
        ' white inside the square.
        g.FillRectangle(Brushes.White, rct_logo_periz)

        ' The custom logo file is preferred. If the file is missing, or loading or drawing it
        ' throws, the built-in LogoCalrara image goes in the same square instead.
        If IO.File.Exists(dg_filogo) Then
            Try
                img = Image.FromFile(dg_filogo)
                DisegnaImmagineCentrata(g, img, rct_logo_periz)
                img.Dispose()
            Catch ex As Exception
                img = LogoCalrara()
                DisegnaImmagineCentrata(g, img, rct_logo_periz)
                img.Dispose()
            End Try

        Else
            img = LogoCalrara()
            DisegnaImmagineCentrata(g, img, rct_logo_periz)
            img.Dispose()
        End If

        ' Borders are drawn after the images so the outline stays on top of the logo.
        pn = New Pen(Color.Black, 0.2)
        g.DrawRectangle(pn, rct_logo_periz.Left, rct_logo_periz.Top, rct_logo_periz.Width, rct_logo_periz.Height)
        pn.Dispose()

        pn = New Pen(Color.Black, 0.2)
        g.DrawRectangle(pn, rct_campi.Left, rct_campi.Top, rct_campi.Width, rct_campi.Height)
        pn.Dispose()

        'sezione rettangolo almmaso impresa committente sito rilievo data
        fnt = New Font("Arial", rct_campi.Height / 8, FontStyle.Regular, GraphicsUnit.Millimeter)

        pn = New Pen(Color.Black, 0.1)
        pn.DashPattern = {0.1, 0.2}
        pn.DashStyle = Drawing2D.DashStyle.Custom
        ' LineLimit shows only lines that fit completely, and EllipsisCharacter ends a too-long
        ' value with an ellipsis instead of overflowing into the next row. The same format is
        ' reused for the footer strip.
        Dim fmt As New StringFormat
        fmt.Alignment = StringAlignment.Near
        fmt.LineAlignment = StringAlignment.Near
        fmt.FormatFlags = StringFormatFlags.LineLimit
        fmt.Trimming = StringTrimming.EllipsisCharacter


        ' The fields box is split into six equal rows, and row i starts at Top + Height*i/6. With
        ' the default size each row is 5 mm high, and the font height of Height/8 = 3.75 mm keeps
        ' one text line per row. For example, row 3 (survey date) starts at Y 15.
        Dim rct_csg As RectangleF

        rct_csg = New RectangleF(rct_campi.Left, rct_campi.Top, rct_campi.Width, rct_campi.Height / 6)
        g.DrawString(" Impresa:         " + dg_impresa, fnt, Brushes.Black, rct_csg, fmt)
        rct_csg = New RectangleF(rct_campi.Left, rct_campi.Top + rct_campi.Height / 6, rct_campi.Width, rct_campi.Height / 6)
        g.DrawString(" Committente:  " + dg_commit, fnt, Brushes.Black, rct_csg, fmt)
        rct_csg = New RectangleF(rct_campi.Left, rct_campi.Top + rct_campi.Height * 2 / 6, rct_campi.Width, rct_campi.Height / 6)
        g.DrawString(" Località sito:   " + dg_locsito, fnt, Brushes.Black, rct_csg, fmt)
        rct_csg = New RectangleF(rct_campi.Left, rct_campi.Top + rct_campi.Height * 3 / 6, rct_campi.Width, rct_campi.Height / 6)
        ' ToLongDateString follows the current culture, so the date wording depends on the
        ' machine's regional settings.
        g.DrawString(" Data rilievo:    " + dg_dataril.ToLongDateString, fnt, Brushes.Black, rct_csg, fmt)
        rct_csg = New RectangleF(rct_campi.Left, rct_campi.Top + rct_campi.Height * 4 / 6, rct_campi.Width, rct_campi.Height / 6)
        g.DrawString(" Operatore:      " + dg_oper, fnt, Brushes.Black, rct_csg, fmt)
        rct_csg = New RectangleF(rct_campi.Left, rct_campi.Top + rct_campi.Height * 5 / 6, rct_campi.Width, rct_campi.Height / 6)
        g.DrawString(" Caratteristiche del sito: " + dg_caratt, fnt, Brushes.Black, rct_csg, fmt)


        ' Font and pen are released here, but fmt stays alive because the footer text further down
        ' uses it.
        fnt.Dispose()
        pn.Dispose()

        ' The small logo in the lower-left strip is always the built-in image, with no file
        ' override.
        img = LogoCalraraPiccolo()
        DisegnaImmagineCentrata(g, img, rct_calrara)
        img.Dispose()

        pn = New Pen(Color.Black, 0.2)
        g.DrawRectangle(pn, rct_calrara.Left, rct_calrara.Top, rct_calrara.Width, rct_calrara.Height)
        pn.Dispose()

        pn = New Pen(Color.Black, 0.2)
        g.DrawRectangle(pn, rct_calrara_d.Left, rct_calrara_d.Top, rct_calrara_d.Width, rct_calrara_d.Height)
        pn.Dispose()

        ' The font height is one third of the strip height (10/3 ≈ 3.33 mm), so the two lines
        ' separated by vbCrLf fit inside the 10 mm strip. With LineLimit, any extra wrapped line
        ' is dropped rather than clipped.
        fnt = New Font("Times new roman", rct_calrara_d.Height / 3, FontStyle.Regular, GraphicsUnit.Millimeter)
        g.DrawString(" Software: IS GeoRocce" + vbCrLf + " di Studio Esempio srl, Via Esempio 1, 00100 Città - 000 0000000 - www.esempio.example", fnt, Brushes.DarkGreen, rct_calrara_d, fmt)
        fnt.Dispose()
    End Sub
#End Region


#Region "Relazione totale"

    ''' <summary>
    ''' A convenience wrapper: it builds a new empty relazione and fills it through RelazioneTotale.
    ''' </summary>
    Public Function CreaRelazioneTotale() As RelRelazione
        Dim rel As New RelRelazione
        RelazioneTotale(rel)
        Return rel
    End Function

    Public Sub RelazioneTotale(ByVal rl As RelRelazione)
        ' GetTempFileName creates a uniquely named empty file that the header drawing is then
        ' written into. The file is not deleted in this method, so the image element can still
        ' refer to it by path.
        Dim tmp_fn As String = IO.Path.GetTempFileName
        Dim ptf As RelEParagrafo
        Dim tlt As RelETitolo

        ' The header must be written before the image element is created on that path.
        SalvaDisegnoIntestazione(tmp_fn, 650)
        ' Like the other elements below, the image is constructed with rl and never added
        ' explicitly afterwards, so construction order decides where it appears.
        Dim ig As New RelEImmagine(tmp_fn, RelImmagine.RelImgFormato.PNG, RelStileImm.RelDimImmagine.WidthSet, 17, 12, rl)

        ' When rockfall in English is the only report section chosen, the title becomes "Report"
        ' and the Italian intro paragraph is skipped. In every other combination the Italian title
        ' and intro are used.
        If rel_2 = False And rel_3 = False And rel_4 = False And rel_5 = False And rel_7 = False And rel_6 = True And rel_6_en = True Then
            tlt = New RelETitolo("- Report -", 1, rl)
        Else
            tlt = New RelETitolo("- Relazione -", 1, rl)

            ' A red banner paragraph is added only in demo mode, before the intro.
            If g_dp.DemoAttiva Then
                ptf = New RelEParagrafo(rl)
                ptf.Inserisci("                 - Versione Demo -", New RelStileTes(Color.Red, True, True))
            End If

            ' The intro sentence is assembled from alternating fixed text and survey fields, and
            ' the client name carries the closing period.
            ptf = New RelEParagrafo(rl)
            ptf.Inserisci("In data ")
            ptf.Inserisci(dg_dataril.ToLongDateString)
            ptf.Inserisci(" è stato eseguito il rilievo dell'ammasso roccioso situato a ")
            ptf.Inserisci(dg_locsito)
            ptf.Inserisci(" da parte dell'operatore ")
            ptf.Inserisci(dg_oper)
            ptf.Inserisci(" per conto del committente ")
            ptf.Inserisci(dg_commit + ".")

            ' Site characteristics are appended only when they differ from the literal placeholder
            ' "non definite".
            If dg_caratt <> "non definite" Then
                ptf.Inserisci(" Sono anche state annotate le seguenti caratteriistiche del sito in esame: " + dg_caratt)
            End If
        End If

        ' The classification block first lists every completed classification as a bullet, then
        ' appends one detailed section per classification in the same order.
        If rel_2 Then ''''''''classificazioni geomecaniche
            ''''' paragrafo introduttivo
            If rmr_compilato Or rmr89_compilato Or q_compilato Or gsi_compilato Or deere_compilato Or wick_compilato Or roma_compilato Or jek_compilato Or rob_compilato Then
                ' If any of the nine classification flags is set, the list is introduced.
                ' Otherwise a single sentence states that no classification was performed, and
                ' nothing else in this block produces output.
                ptf = New RelEParagrafo(rl)
                ptf.Inserisci("Utilizzando i dati del rilievo, sono state eseguite le seguenti classificazioni:")
            Else
                ptf = New RelEParagrafo(rl)
                ptf.Inserisci("Non sono state eseguite classificazioni  dell'ammasso roccioso in esame.")
            End If

            '''''''''''''''''' seção de referência
            If rmr_compilato Then
                ' Each completed classification gets its own one-line paragraph. Without a
                ' paragraph per entry, the bullets would run together on one line.
                ptf = New RelEParagrafo(rl)
                ptf.Inserisci(" - ""RMR '76"" (Rock Mass Rating, Bieniawsky (1976))")
            End If

            If rmr89_compilato Then
                ptf = New RelEParagrafo(rl)
                ptf.Inserisci(" - ""RMR '89"" (Rock Mass Rating, Bieniawsky (1989))")
            End If

            If q_compilato Then
                ptf = New RelEParagrafo(rl)
                ptf.Inserisci(" - ""Q"" (Quality, Barton (1979))")
            End If

            If gsi_compilato Then
                ptf = New RelEParagrafo(rl)
                ptf.Inserisci(" - ""GSI"" (Geological Strength Index)")
            End If

            If deere_compilato Then
                ptf = New RelEParagrafo(rl)
                ptf.Inserisci(" - ""RQD"" (Rock Quality Designation, Deere (1964))")
            End If

            If wick_compilato Then
                ptf = New RelEParagrafo(rl)
                ptf.Inserisci(" - ""RSR"" (Rock Structure Rating, Wickhman (1972))")
            End If

            If roma_compilato Then
                ptf = New RelEParagrafo(rl)
                ptf.Inserisci(" - ""SMR"" (Slope Mass Rating, Romana (1985))")
            End If

            If jek_compilato Then
                ptf = New RelEParagrafo(rl)
                ptf.Inserisci(" - ""n - RMRc"" (Jasarevic & Kovacevic)")
            End If

            If rob_compilato Then
                ptf = New RelEParagrafo(rl)
                ptf.Inserisci(" - ""SRMR"" (Robertson)")
            End If

            ''''''''''    seção de referência           fim

            If rmr_compilato Then
                ' Detailed sections follow the bullet order: RMR '76, RMR '89, Q, GSI, RQD, RSR,
                ' SMR, n-RMRc and SRMR.
                RelazioneRMR(rl)
            End If

            If rmr89_compilato Then
                RelazioneRMR89(rl)
            End If

            If q_compilato Then
                RelazioneQ(rl)
            End If

            If gsi_compilato Then
                RelazioneGSI(rl)
            End If

            If deere_compilato Then
                RelazioneDEERE(rl)
            End If

            If wick_compilato Then
                RelazioneWICK(rl)
            End If
            If roma_compilato Then
                RelazioneROMA(rl)
            End If
            If jek_compilato Then
                RelazioneJEK(rl)
            End If
            If rob_compilato Then
                RelazioneROB(rl)
            End If
        End If

        If rel_3 Then ''''''''''' giacitire e cinematisimo
            ' Orientations are reported only when at least one discontinuity set exists or a front
            ' has been defined.
            If g_numgia > 0 Or fronte_ok Then
                RelazioneGiaciture(rl)
            End If
        End If

        ' The seismic section depends only on SSM1_Si, not on any rel_* flag, so it can appear
        ' even in the English-only "Report" case.
        If SSM1_Si Then
            RelazioneSisma(rl)
        End If

        If rel_7 Then '''''''''''' stabilità 2d
            RelazioneStabilita2D(rl)
        End If

        If rel_5 Then
            RelazioneCuneo3D(rl)
        End If

        If rel_6 Then
            ' The rockfall section receives a language code ("en" or "it") instead of a separate
            ' routine per language.
            If rel_6_en Then
                RelazioneCadutaMassi(rl, "en")
            Else
                RelazioneCadutaMassi(rl, "it")
            End If
        End If


    End Sub

    ''' <summary>
    ''' A level-2 title, then one paragraph per parameter P1 to P6 with text from the RMRTesto
    ''' helpers, then the final index. The quality wording comes from mapping rmr_calcolato to a
    ''' class with RMRClasse and that class to text with TestoClasseRMR.
    ''' </summary>
    Private Sub RelazioneRMR(ByVal rl As RelRelazione)
        Dim tlt As RelETitolo
        Dim ptf As RelEParagrafo

        tlt = New RelETitolo("Relazione sulla classificazione mediante l'indice RMR '76, Bieniawski (1976)", 2, rl)

        ptf = New RelEParagrafo(rl)
        ptf.Inserisci("Le scelte dell'utente sono elencate e riassunte nei punti seguenti:")

        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - P1 (Resistenza a compressione monoassiale della roccia intatta):  " + RMRTestoP1())
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - P2 (Indice di recupero percentuale modificato RQD (RockQualityDesignation):  " + RMRTestoP2())
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - P3 (Spaziatura delle discontinuità):  " + RMRTestoP3())
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - P4 (Condizioni delle discontinuità):  " + RMRTestoP4())
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - P5 (Venute d'acqua):  " + RMRTestoP5())
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - P6 (Effetti della giacitura delle discontinuità rispetto alla direzione di scavo):  " + RMRTestoP6())
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci("e si è pervenuto ad un indice RMR pari a:  " + CStr(rmr_calcolato) + " rispondente a una qualità dell'ammasso roccioso " + TestoClasseRMR(RMRClasse(rmr_calcolato)))
    End Sub

    ''' <summary>
    ''' Unlike RelazioneRMR, the P1 to P4 lines are built directly from the stored rmr89_* scores
    ''' and inputs. Math.Round to one decimal uses round-half-to-even, so a P1 score of 7.25 prints
    ''' as 7.2. The P3 score is printed unrounded and only the spacing is rounded.
    ''' </summary>
    Private Sub RelazioneRMR89(ByVal rl As RelRelazione)
        Dim tlt As RelETitolo
        Dim ptf As RelEParagrafo

        tlt = New RelETitolo("Relazione sulla classificazione mediante l'indice RMR '89, Bieniawski (1989)", 2, rl)

        ptf = New RelEParagrafo(rl)
        ptf.Inserisci("Le scelte dell'utente sono elencate e riassunte nei punti seguenti:")

        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - P1 (Resistenza a compressione monoassiale della roccia intatta):  " + Math.Round(rmr89_p1_val, 1).ToString + " (da una Sigma c = " + rmr89_p1_sigma.ToString + " MPa)")
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - P2 (Indice di recupero percentuale modificato RQD (RockQualityDesignation):  " + Math.Round(rmr89_p2_val, 1).ToString + " (da un RQD = " + rmr89_p2_rqd.ToString + " %)")
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - P3 (Spaziatura delle discontinuità):  " + rmr89_p3_val.ToString + " (da una Spaziatura = " + Math.Round(rmr89_p3_spaz, 1).ToString + " m)")
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - P4 (Condizioni delle discontinuità):  " + rmr89_p4_val.ToString)

        ' P4 is broken down into five sub-items, each showing its chosen description and its
        ' score.
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" +  v1 (" + rmr89_p4_v1_txt + ") : " + rmr89_p4_v1_val.ToString)
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" +  v2 (" + rmr89_p4_v2_txt + ") : " + rmr89_p4_v2_val.ToString)
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" +  v3 (" + rmr89_p4_v3_txt + ") : " + rmr89_p4_v3_val.ToString)
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" +  v4 (" + rmr89_p4_v4_txt + ") : " + rmr89_p4_v4_val.ToString)
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" +  v5 (" + rmr89_p4_v5_txt + ") : " + rmr89_p4_v5_val.ToString)

        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - P5 (Venute d'acqua):  " + RMR89TestoP5())
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - P6 (Effetti della giacitura delle discontinuità rispetto alla direzione di scavo):  " + RMR89TestoP6())
        ptf = New RelEParagrafo(rl)
        ' The quality class is taken from RMRc, while the text states that c, phi and E derive
        ' from RMRb. These three values are read from fields computed elsewhere.
        ptf.Inserisci("e si è pervenuto ad un indice RMRc pari a:  " + rmrRMRc.ToString + " rispondente a una qualità dell'ammasso roccioso " + TestoClasseRMR(RMRClasse(rmrRMRc)))
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci("RMRa (asciutto) = " + rmrRMRa.ToString)
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci("RMRb (di base) = " + rmrRMRb.ToString)
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci("Dall'indice RMRb sono stati calcolati: ")
        ptf = New RelEParagrafo(rl)
        ' N2 prints two decimals with group separators in the current culture, for example 1234.5
        ' becomes "1,234.50" under English settings and "1.234,50" under Italian ones.
        ptf.Inserisci(String.Format(" c = {0:N2} [kPa]", rmr89_coe))
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(String.Format(" phi = {0:N2} [°]", rmr89_phi))
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(String.Format(" E = {0:N2} [GPa].", rmr89_E))
    End Sub

    ''' <summary>
    ''' The six Q parameters come from the QTesto helpers. The final line maps q_calcolato through
    ''' QClasse and TestoClasseQ to the quality wording.
    ''' </summary>
    Private Sub RelazioneQ(ByVal rl As RelRelazione)
        Dim tlt As RelETitolo
        Dim ptf As RelEParagrafo

        tlt = New RelETitolo("Relazione sulla classificazione mediante l'indice Q, Barton (1979)", 2, rl)

        ptf = New RelEParagrafo(rl)
        ptf.Inserisci("Le scelte dell'utente sono elencate e riassunte nei punti seguenti:")

        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - RQD (Indice di recupero percentuale modificato RQD (RockQualityDesignation)):  " + QTestoRQD())
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - Jn (Numero di sistemi di discontinuità (Joint Set Number)):  " + QTestoJn())
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - Jr (Scabrezza delle discontinuità (Joint Roughnes Number)):  " + QTestoJr())
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - Ja (Riempimento e alterazione delle fratture (Joint Alteration Number)):  " + QTestoJa())
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - Jw (Condizioni idrauliche (Joint Water Reduction Factor)):  " + QTestoJw())
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - SRF (Fattore di riduzione per le condizioni di carico litostatico (Stress Reduction Factor)):  " + QTestoSRF())
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci("e si è pervenuto ad un indice Q pari a:  " + CStr(q_calcolato) + " rispondente a una qualità dell'ammasso roccioso " + TestoClasseQ(QClasse(q_calcolato)))
    End Sub

    ''' <summary>
    ''' Same layout as the RMR section. P5 is written as a fixed value of 15 in the text and is not
    ''' read from any field.
    ''' </summary>
    Private Sub RelazioneGSI(ByVal rl As RelRelazione)
        Dim tlt As RelETitolo
        Dim ptf As RelEParagrafo

        tlt = New RelETitolo("Relazione sulla classificazione mediante l'indice GSI", 2, rl)

        ptf = New RelEParagrafo(rl)
        ptf.Inserisci("Le scelte dell'utente sono elencate e riassunte nei punti seguenti:")

        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - P1 (Resistenza a compressione monoassiale della roccia intatta):  " + GSITestoP1())
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - P2 (Indice di recupero percentuale modificato RQD (RockQualityDesignation):  " + GSITestoP2())
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - P3 (Spaziatura delle discontinuità):  " + GSITestoP3())
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - P4 (Condizioni delle discontinuità):  " + GSITestoP4())
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - P5 (Venute d'acqua): parametro fisso pari a 15")
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - P6 (Effetti della giacitura delle discontinuità rispetto alla direzione di scavo):  " + GSITestoP6())
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci("e si è pervenuto ad un indice GSI pari a:  " + CStr(gsi_calcolato) + " rispondente a una qualità dell'ammasso roccioso " + TestoClasseGSI(GSIClasse(gsi_calcolato)))
    End Sub

    ''' <summary>
    ''' Three ways the RQD was obtained. Jv is tested before Sm, so if both flags are set the Jv
    ''' wording wins, and if neither is set the value is reported as entered manually. The printed
    ''' RQD comes from deere_rqd, while the quality class comes from deere_calcolato.
    ''' </summary>
    Private Sub RelazioneDEERE(ByVal rl As RelRelazione)
        Dim tlt As RelETitolo
        Dim ptf As RelEParagrafo

        tlt = New RelETitolo("Relazione sulla classificazione mediante l'indice RQD, Deere (1964)", 2, rl)

        ptf = New RelEParagrafo(rl)
        ptf.Inserisci("Le scelte dell'utente sono elencate e riassunte nei punti seguenti:")
        If deere_calc_jv Then
            ptf = New RelEParagrafo(rl)
            ptf.Inserisci(" - il parametro RQD è stato ricavato da Jv = " + deere_jv.ToString + " , --> RQD = " + deere_rqd.ToString)
            ptf = New RelEParagrafo(rl)
            ptf.Inserisci(" - per tale RQD corrisponde una qualità dell'ammasso roccioso " + TestoQualitàRQD(RQDqualità(deere_calcolato)))
        ElseIf deere_calc_sm Then
            ptf = New RelEParagrafo(rl)
            ptf.Inserisci(" - il parametro RQD è stato ricavato da Sm = " + deere_sm.ToString + " , --> RQD = " + deere_rqd.ToString)
            ptf = New RelEParagrafo(rl)
            ptf.Inserisci(" - per tale RQD corrisponde una qualità dell'ammasso roccioso " + TestoQualitàRQD(RQDqualità(deere_calcolato)))
        Else
            ptf = New RelEParagrafo(rl)
            ptf.Inserisci(" - è stato immesso manualmente un RQD = " + deere_rqd.ToString + " rispondente ad una qualità dell'ammasso roccioso " + TestoQualitàRQD(RQDqualità(deere_calcolato)))
        End If
    End Sub

    ''' <summary>
    ''' The RSR section prints the stored descriptions for parameters A, B and C and for the
    ''' relation used, then the resulting index. Unlike the other sections, there is no
    ''' quality-class lookup.
    ''' </summary>
    Private Sub RelazioneWICK(ByVal rl As RelRelazione)
        Dim tlt As RelETitolo
        Dim ptf As RelEParagrafo

        tlt = New RelETitolo("Relazione sulla classificazione mediante l'indice RSR, Wickham (1972)", 2, rl)

        ptf = New RelEParagrafo(rl)
        ptf.Inserisci("Le scelte dell'utente sono elencate e riassunte nei punti seguenti:")

        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - A (Tipo di roccia : " + wick_A1_txt + ", struttura dell' ammasso : " + wick_A2_txt)
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - B ( " + wick_B_txt + " )")
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - C ( " + wick_C_txt + " )")
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci(" - relazione ( " + wick_rel_txt + " )")
        ptf = New RelEParagrafo(rl)
        ptf.Inserisci("e si è pervenuto ad un indice RSR pari a:  " + CStr(wick_calcolato))
    End Sub

#End Region

End Module
