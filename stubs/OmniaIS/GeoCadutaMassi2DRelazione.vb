' Replacement for the maker's OmniaIS library (not available): the barrier sections of the rock-fall report, written from their callers in src/.
' The values come from the engine's barrier results (GeoCadutaMassi2DRisultati.vb) and are printed like the rest of the
' report: energy in kJ, velocity in m/s, lengths and heights in m, mass in kg.
Namespace OmniaIS

    ''' <summary>
    ''' Writes the barrier results of a rock-fall analysis into a report, at the point of the call: a summary over all
    ''' barriers, the statistics of one barrier and its check in the style of UNI 11211-4. Italian text, English when
    ''' the language code is "en" (any case).
    ''' </summary>
    Public NotInheritable Class GeoCadutaMassi2DRelazione

        Private Sub New()
        End Sub

        ''' <summary>The report to write into and the options of the report it belongs to.</summary>
        Public Class OpzRelazione
            Private ReadOnly m_rl As RelRelazione

            Public Sub New(rl As RelRelazione)
                m_rl = rl
            End Sub

            Friend ReadOnly Property Relazione As RelRelazione
                Get
                    Return m_rl
                End Get
            End Property

            Public Property UMConvenzioni As UMisConvenzioni
            Public Property UMSistema As UMisSistema
            Public Property PixelImmagini As Integer = 800
            Public Property CodiceLingua As String = ""
        End Class

        ''' <summary>
        ''' A table with one row per barrier: the blocks reaching it (impacts and fly-overs), the blocks it holds, the
        ''' largest impact energy and the 95th percentiles of energy, velocity and height of the blocks reaching it.
        ''' </summary>
        Public Shared Sub RelazioneStatisticaBarriere(orl As OpzRelazione, dati As GeoCadutaMassi2D.DatiAnalisi)
            Dim rl As RelRelazione = orl.Relazione
            Dim en As Boolean = Inglese(orl)
            Dim elemP As RelEParagrafo

            If dati.DatiBarriere.NumeroBarriere = 0 Then
                Paragrafo(rl, If(en, "No barrier in the model.", "Nessuna barriera nel modello."))
                Return
            End If

            elemP = New RelEParagrafo(rl)
            If en Then
                elemP.Inserisci("bar.= barrier index, ")
                elemP.Inserisci("n.= blocks reaching the barrier line, ")
                elemP.Inserisci("imp.= impacts on the barrier, ")
                elemP.Inserisci("sorv.= blocks flying over the barrier, ")
                elemP.Inserisci("tratt.= blocks held by the barrier, ")
                elemP.Inserisci("E max= maximum impact energy, ")
                elemP.Inserisci("E95, V95, h95= 95th percentile of translational energy, velocity and height on the barrier of the blocks reaching it.")
            Else
                elemP.Inserisci("bar.= indice della barriera, ")
                elemP.Inserisci("n.= blocchi che raggiungono la linea della barriera, ")
                elemP.Inserisci("imp.= impatti sulla barriera, ")
                elemP.Inserisci("sorv.= blocchi che sorvolano la barriera, ")
                elemP.Inserisci("tratt.= blocchi trattenuti dalla barriera, ")
                elemP.Inserisci("E max= energia massima di impatto, ")
                elemP.Inserisci("E95, V95, h95= 95° percentile di energia cinetica traslazionale, velocità e altezza sulla barriera dei blocchi che la raggiungono.")
            End If

            Dim tab As RelETabella = Tabella(rl, "bar.", If(en, "barrier description", "descr. barriera"), "n.", "imp.", "sorv.", "tratt.",
                                             "E max [kJ]", "E95 [kJ]", "V95 [m/s]", "h95 [m]")
            For b As Integer = 0 To dati.DatiBarriere.NumeroBarriere - 1
                Dim rb As GeoCadutaMassi2D.RisultatiBarriera = dati.DatiBarriere(b)
                Dim vuota As Boolean = rb.NumeroPassaggi = 0
                NuovaRiga(tab, (b + 1).ToString, rb.Barriera.Nome, rb.NumeroPassaggi.ToString, rb.NumeroImpatti.ToString,
                          (rb.NumeroPassaggi - rb.NumeroImpatti).ToString, rb.NumeroTrattenuti.ToString, Num(rb.MaxEcin / 1000.0, 3),
                          If(vuota, "-", Num(rb.Percentile(Function(p) p.Energia, 95.0) / 1000.0, 3)),
                          If(vuota, "-", Num(rb.Percentile(Function(p) p.Velocita, 95.0) / 100.0, 2)),
                          If(vuota, "-", Num(rb.Percentile(Function(p) p.Altezza, 95.0) / 100.0, 2)))
            Next
        End Sub

        ''' <summary>
        ''' The statistics of barrier ibar: its geometry and capacity, the counts of the blocks reaching it, and the
        ''' minimum, mean, median, 95th percentile and maximum of energy, velocity, height, mass and diameter of those blocks.
        ''' </summary>
        Public Shared Sub RelazioneStatisticaBarriera(orl As OpzRelazione, dati As GeoCadutaMassi2D.DatiAnalisi, ibar As Integer)
            Dim rl As RelRelazione = orl.Relazione
            Dim en As Boolean = Inglese(orl)
            Dim rb As GeoCadutaMassi2D.RisultatiBarriera = dati.DatiBarriere(ibar)
            Dim br As GeoCadutaMassi2D.DatiBarriera = rb.Barriera
            Dim elemP As RelEParagrafo

            elemP = Paragrafo(rl, String.Format(If(en, "Base ({0}; {1}) [m], top ({2}; {3}) [m], height H= {4} [m]. ",
                                                   "Base ({0}; {1}) [m], sommità ({2}; {3}) [m], altezza H= {4} [m]. "),
                                                Num(br.Punto0.x / 100.0, 2), Num(br.Punto0.y / 100.0, 2),
                                                Num(br.Punto1.x / 100.0, 2), Num(br.Punto1.y / 100.0, 2), Num(br.Altezza / 100.0, 2)))
            elemP.Inserisci(String.Format(If(en, "SEL= {0} [kJ], MEL= {1} [kJ]; above {2}% of the height the capacity falls linearly from {3} to {4} times its value at the top.",
                                             "SEL= {0} [kJ], MEL= {1} [kJ]; oltre il {2}% dell'altezza la resistenza si riduce linearmente da {3} a {4} volte il suo valore in sommità."),
                                          Num(br.Tipologia.Sel / 1000.0, 3), Num(br.Tipologia.Mel / 1000.0, 3),
                                          Num(br.Tipologia.ZonaSup * 100.0, 1), Num(br.Tipologia.CoeSup0, 2), Num(br.Tipologia.CoeSup1, 2)))

            Dim nImp As Integer = rb.NumeroImpatti
            Dim nTratt As Integer = rb.NumeroTrattenuti
            If rb.NumeroPassaggi = 0 Then
                Paragrafo(rl, If(en, "No block reached this barrier.", "Nessun blocco ha raggiunto questa barriera."))
                Return
            End If
            Paragrafo(rl, String.Format(If(en, "{0} blocks reached the barrier line: {1} hit the barrier ({2} held, {3} passed on) and {4} flew over it.",
                                           "{0} blocchi hanno raggiunto la linea della barriera: {1} l'hanno colpita ({2} trattenuti, {3} proseguiti) e {4} l'hanno sorvolata."),
                                        rb.NumeroPassaggi, nImp, nTratt, nImp - nTratt, rb.NumeroPassaggi - nImp))
            Paragrafo(rl, If(en, "Statistics of the blocks reaching the barrier (E= translational kinetic energy, V= velocity, h= height on the barrier from its base, m= mass, D= diameter):",
                             "Statistica dei blocchi che raggiungono la barriera (E= energia cinetica traslazionale, V= velocità, h= altezza sulla barriera dalla base, m= massa, D= diametro):"))

            Dim tab As RelETabella = Tabella(rl, "", "min", If(en, "mean", "media"), If(en, "50th perc.", "50° perc."),
                                             If(en, "95th perc.", "95° perc."), "max")
            RigaStatistica(tab, rb, "E [kJ]", Function(p) p.Energia / 1000.0, 3)
            RigaStatistica(tab, rb, "V [m/s]", Function(p) p.Velocita / 100.0, 2)
            RigaStatistica(tab, rb, "h [m]", Function(p) p.Altezza / 100.0, 2)
            RigaStatistica(tab, rb, "m [kg]", Function(p) p.Massa, 2)
            RigaStatistica(tab, rb, "D [m]", Function(p) p.Diametro / 100.0, 3)
        End Sub

        ''' <summary>
        ''' The check of barrier ibar with the partial factors fs, as the engine's RisultatiBarriera.Verifica computes
        ''' it: the design energy against the MEL at the design impact height, and the design height against the
        ''' barrier's height.
        ''' </summary>
        Public Shared Sub RelazioneVerificaBarriera(orl As OpzRelazione, dati As GeoCadutaMassi2D.DatiAnalisi, ibar As Integer,
                                                   fs As GeoCadutaMassi2D.FsBarriere)
            Dim rl As RelRelazione = orl.Relazione
            Dim en As Boolean = Inglese(orl)
            Dim rb As GeoCadutaMassi2D.RisultatiBarriera = dati.DatiBarriere(ibar)
            Dim br As GeoCadutaMassi2D.DatiBarriera = rb.Barriera
            Dim es As GeoCadutaMassi2D.EsitoVerificaBarriera = rb.Verifica(fs)
            Dim daVelocita As Boolean = br.Verifica = GeoCadutaMassi2D.VerificaBarriera.FSfoder
            Dim titoli As String() = {If(en, "quantity", "grandezza"), If(en, "symbol", "simbolo"), If(en, "value", "valore")}
            Dim elemP As RelEParagrafo
            Dim tab As RelETabella

            Paragrafo(rl, If(en, "Barrier check (UNI 11211-4)", "Verifica della barriera (UNI 11211-4)"), New RelStileTes(True, True))

            If es.NumeroBlocchi = 0 Then
                elemP = Paragrafo(rl, If(en, "No block reached the barrier: there is no design action and the barrier is ",
                                         "Nessun blocco ha raggiunto la barriera: non vi è azione di progetto e la barriera è "))
                elemP.Inserisci(TestoEsito(True, en).ToLower, StileEsito(True))
                elemP.Inserisci(".")
                Return
            End If

            elemP = Paragrafo(rl, String.Format(If(en, "The design values come from the 95th percentiles of the {0} blocks reaching the barrier, increased by the partial factors. ",
                                                   "I valori di progetto derivano dai 95° percentili dei {0} blocchi che raggiungono la barriera, incrementati dai coefficienti parziali. "),
                                                es.NumeroBlocchi))
            If daVelocita Then
                elemP.Inserisci(If(en, "MEL from the velocity: the design energy is computed from the design mass and velocity.",
                                   "MEL da velocità: l'energia di progetto è calcolata da massa e velocità di progetto."))
            Else
                elemP.Inserisci(If(en, "MEL from the energy: the design energy is computed from the impact energy.",
                                   "MEL da energia: l'energia di progetto è calcolata dall'energia di impatto."))
            End If

            'coefficienti parziali
            Paragrafo(rl, If(en, "Partial factors:", "Coefficienti parziali:"))
            tab = Tabella(rl, If(en, "factor", "coefficiente"), titoli(1), titoli(2))
            RigaFormula(tab, If(en, "topographic survey", "rilievo topografico"), "γ_Dp", Num(fs.GammaDp, 3))
            RigaFormula(tab, If(en, "calculation model", "modello di calcolo"), "γ_Tr", Num(fs.GammaTr, 3))
            RigaFormula(tab, If(en, "velocity (product of the two above)", "velocità (prodotto dei due precedenti)"), "γ_F", Num(fs.GammaTr * fs.GammaDp, 3))
            RigaFormula(tab, If(en, "block volume", "volume dei blocchi"), "γ_Vol", Num(fs.GammaVol, 3))
            RigaFormula(tab, If(en, "unit weight of the blocks", "peso di volume dei blocchi"), "γ_γ", Num(fs.GammaGamma, 3))
            RigaFormula(tab, If(en, "mass (product of the two above)", "massa (prodotto dei due precedenti)"), "γ_m", Num(fs.GammaVol * fs.GammaGamma, 3))
            RigaFormula(tab, If(en, "impact energy", "energia di impatto"), "γ_R", Num(fs.GammaR, 3))
            RigaFormula(tab, If(en, "barrier resistance", "resistenza barriera"), "γ_E", Num(fs.GammaE, 3))
            RigaFormula(tab, If(en, "barrier height", "altezza barriera"), "γ_H", Num(fs.GammaH, 3))
            RigaFormula(tab, If(en, "block diameter", "diametro dei blocchi"), "γ_Rb", Num(fs.GammaRb, 3))

            'valori caratteristici
            Paragrafo(rl, If(en, "Characteristic values (95th percentile):", "Valori caratteristici (95° percentile):"))
            tab = Tabella(rl, titoli)
            RigaFormula(tab, If(en, "translational energy [kJ]", "energia traslazionale [kJ]"), "E_95", Num(es.Energia95 / 1000.0, 3))
            RigaFormula(tab, If(en, "velocity [m/s]", "velocità [m/s]"), "V_95", Num(es.Velocita95 / 100.0, 2))
            RigaFormula(tab, If(en, "mass [kg]", "massa [kg]"), "m_95", Num(es.Massa95, 2))
            RigaFormula(tab, If(en, "diameter [m]", "diametro [m]"), "D_95", Num(es.Diametro95 / 100.0, 3))
            RigaFormula(tab, If(en, "height on the barrier [m]", "altezza sulla barriera [m]"), "h_95", Num(es.Altezza95 / 100.0, 2))

            'verifica energetica
            Dim coe As Double = br.Tipologia.Coefficiente(es.Altezza95, es.AltezzaBarriera)
            Dim resistenza As Double = es.MelEfficace / fs.GammaE
            Paragrafo(rl, If(en, "Energy check:", "Verifica energetica:"))
            tab = Tabella(rl, titoli)
            RigaFormula(tab, If(en, "design energy [kJ]", "energia di progetto [kJ]"),
                        If(daVelocita, "E_d = γ_R·½·(m_95·γ_m)·(V_95·γ_F)²", "E_d = γ_R·γ_m·γ_F²·E_95"), Num(es.EnergiaProgetto / 1000.0, 3))
            RigaFormula(tab, If(en, "maximum energy level of the barrier [kJ]", "energia massima della barriera [kJ]"), "MEL", Num(br.Tipologia.Mel / 1000.0, 3))
            RigaFormula(tab, If(en, "capacity factor at the height h95", "coefficiente di resistenza all'altezza h95"), "c_h", Num(coe, 3))
            RigaFormula(tab, If(en, "design resistance [kJ]", "resistenza di progetto [kJ]"), "MEL·c_h / γ_E", Num(resistenza / 1000.0, 3))
            RigaFormula(tab, If(en, "safety factor", "fattore di sicurezza"), "FS = MEL·c_h / (γ_E·E_d)", If(Double.IsInfinity(es.Fs), "-", Num(es.Fs, 3)))
            RigaFormula(tab, If(en, "energy check", "verifica energetica"), "E_d ≤ MEL·c_h / γ_E",
                        TestoEsito(es.EnergiaVerificata, en), StileEsito(es.EnergiaVerificata))

            'confronto con SEL (informativo)
            Dim entroSel As Boolean = es.EnergiaProgetto <= br.Tipologia.Sel * coe
            RigaFormula(tab, If(en, "service energy level of the barrier [kJ]", "energia di servizio della barriera [kJ]"), "SEL", Num(br.Tipologia.Sel / 1000.0, 3))
            RigaFormula(tab, If(en, "design energy within the service level (for information)", "energia di progetto entro il livello di servizio (informativo)"),
                        "E_d ≤ SEL·c_h", If(entroSel, If(en, "yes", "sì"), "no"))

            'verifica in altezza
            Paragrafo(rl, If(en, "Height check:", "Verifica in altezza:"))
            tab = Tabella(rl, titoli)
            RigaFormula(tab, If(en, "design height [m]", "altezza di progetto [m]"), "h_d = γ_H·h_95 + γ_Rb·D_95/2", Num(es.AltezzaProgetto / 100.0, 2))
            RigaFormula(tab, If(en, "barrier height [m]", "altezza della barriera [m]"), "H", Num(es.AltezzaBarriera / 100.0, 2))
            RigaFormula(tab, If(en, "height check", "verifica in altezza"), "h_d ≤ H",
                        TestoEsito(es.AltezzaVerificata, en), StileEsito(es.AltezzaVerificata))

            'esito
            Dim ok As Boolean = es.EnergiaVerificata AndAlso es.AltezzaVerificata
            elemP = Paragrafo(rl, If(en, "Result of the check: ", "Esito della verifica: "))
            elemP.Inserisci(TestoEsito(ok, en).ToUpper, StileEsito(ok))
        End Sub

#Region "Funzioni di supporto"

        Private Shared Function Inglese(orl As OpzRelazione) As Boolean
            Return String.Compare(orl.CodiceLingua, "en", True) = 0
        End Function

        Private Shared Function Num(v As Double, decimali As Integer) As String
            Return Math.Round(v, decimali).ToString
        End Function

        Private Shared Function TestoEsito(ok As Boolean, en As Boolean) As String
            If en Then Return If(ok, "Verified", "Not verified")
            Return If(ok, "Verificata", "Non verificata")
        End Function

        Private Shared Function StileEsito(ok As Boolean) As RelStileTes
            Return New RelStileTes(If(ok, Color.DarkGreen, Color.Red), True, False)
        End Function

        ''' <summary>A new paragraph holding testo (in the style, when one is given).</summary>
        Private Shared Function Paragrafo(rl As RelRelazione, testo As String, Optional stile As RelStileTes = Nothing) As RelEParagrafo
            Dim elemP As New RelEParagrafo(rl)
            elemP.Inserisci(testo, stile)
            Return elemP
        End Function

        ''' <summary>A new table whose first row holds the header cells: light grey background, like the report's own tables.</summary>
        Private Shared Function Tabella(rl As RelRelazione, ParamArray titoli As String()) As RelETabella
            Dim tab As New RelETabella(rl)
            Dim riga As New RelTabRiga(tab)
            For Each testo As String In titoli
                Dim cel As New RelTabCella(riga)
                cel.StileCrea()
                cel.Stile.SfoColore = Color.LightGray
                cel.Inserisci(testo)
            Next
            Return tab
        End Function

        ''' <summary>A new row of the table, starting with one plain cell for each text.</summary>
        Private Shared Function NuovaRiga(tab As RelETabella, ParamArray testi As String()) As RelTabRiga
            Dim r As New RelTabRiga(tab)
            For Each testo As String In testi
                Cella(r, testo)
            Next
            Return r
        End Function

        Private Shared Sub Cella(riga As RelTabRiga, testo As String, Optional stile As RelStileTes = Nothing)
            Dim cel As New RelTabCella(riga)
            cel.Inserisci(testo, stile)
        End Sub

        ''' <summary>
        ''' A row of description, formula and value (in the style, when one is given). In the formula "_" makes the
        ''' letters and digits after it a small subscript: "γ_Tr" is γ with Tr.
        ''' </summary>
        Private Shared Sub RigaFormula(tab As RelETabella, descrizione As String, formula As String, valore As String,
                                       Optional stile As RelStileTes = Nothing)
            Dim riga As RelTabRiga = NuovaRiga(tab, descrizione)
            Dim cel As New RelTabCella(riga)
            Dim pezzi As String() = formula.Split("_"c)
            cel.Inserisci(pezzi(0))
            For k As Integer = 1 To pezzi.Length - 1
                Dim n As Integer = 0
                While n < pezzi(k).Length AndAlso Char.IsLetterOrDigit(pezzi(k)(n))
                    n += 1
                End While
                cel.Inserisci(pezzi(k).Substring(0, n), RelStileTes.RelCarTipo.PedicePiccolo)
                If n < pezzi(k).Length Then cel.Inserisci(pezzi(k).Substring(n))
            Next
            Cella(riga, valore, stile)
        End Sub

        ''' <summary>Minimum, mean, median, 95th percentile and maximum of one value of the blocks reaching the barrier.</summary>
        Private Shared Sub RigaStatistica(tab As RelETabella, rb As GeoCadutaMassi2D.RisultatiBarriera, nome As String,
                                          valore As Func(Of GeoCadutaMassi2D.PassaggioBarriera, Double), decimali As Integer)
            Dim somma As Double = 0.0
            For i As Integer = 0 To rb.NumeroPassaggi - 1
                somma += valore(rb.Passaggio(i))
            Next
            NuovaRiga(tab, nome, Num(rb.Percentile(valore, 0.0), decimali), Num(somma / rb.NumeroPassaggi, decimali),
                      Num(rb.Percentile(valore, 50.0), decimali), Num(rb.Percentile(valore, 95.0), decimali),
                      Num(rb.Percentile(valore, 100.0), decimali))
        End Sub

#End Region

    End Class

End Namespace
