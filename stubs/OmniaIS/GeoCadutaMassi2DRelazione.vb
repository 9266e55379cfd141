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
                elemP = New RelEParagrafo(rl)
                elemP.Inserisci(If(en, "No barrier in the model.", "Nessuna barriera nel modello."))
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

            Dim tab As New RelETabella(rl)
            Dim riga As New RelTabRiga(tab)
            CellaTitolo(riga, "bar.")
            CellaTitolo(riga, If(en, "barrier description", "descr. barriera"))
            CellaTitolo(riga, "n.")
            CellaTitolo(riga, "imp.")
            CellaTitolo(riga, "sorv.")
            CellaTitolo(riga, "tratt.")
            CellaTitolo(riga, "E max [kJ]")
            CellaTitolo(riga, "E95 [kJ]")
            CellaTitolo(riga, "V95 [m/s]")
            CellaTitolo(riga, "h95 [m]")

            For b As Integer = 0 To dati.DatiBarriere.NumeroBarriere - 1
                Dim rb As GeoCadutaMassi2D.RisultatiBarriera = dati.DatiBarriere(b)
                riga = New RelTabRiga(tab)
                Cella(riga, (b + 1).ToString)
                Cella(riga, rb.Barriera.Nome)
                Cella(riga, rb.NumeroPassaggi.ToString)
                Cella(riga, rb.NumeroImpatti.ToString)
                Cella(riga, (rb.NumeroPassaggi - rb.NumeroImpatti).ToString)
                Cella(riga, NumeroTrattenuti(rb).ToString)
                Cella(riga, Num(rb.MaxEcin / 1000.0, 3))
                If rb.NumeroPassaggi = 0 Then
                    Cella(riga, "-")
                    Cella(riga, "-")
                    Cella(riga, "-")
                Else
                    Cella(riga, Num(rb.Percentile(Function(p) p.Energia, 95.0) / 1000.0, 3))
                    Cella(riga, Num(rb.Percentile(Function(p) p.Velocita, 95.0) / 100.0, 2))
                    Cella(riga, Num(rb.Percentile(Function(p) p.Altezza, 95.0) / 100.0, 2))
                End If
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

            elemP = New RelEParagrafo(rl)
            If en Then
                elemP.Inserisci(String.Format("Base ({0}; {1}) [m], top ({2}; {3}) [m], height H= {4} [m]. ",
                                              Num(br.Punto0.x / 100.0, 2), Num(br.Punto0.y / 100.0, 2),
                                              Num(br.Punto1.x / 100.0, 2), Num(br.Punto1.y / 100.0, 2), Num(br.Altezza / 100.0, 2)))
                elemP.Inserisci(String.Format("SEL= {0} [kJ], MEL= {1} [kJ]; above {2}% of the height the capacity falls linearly from {3} to {4} times its value at the top.",
                                              Num(br.Tipologia.Sel / 1000.0, 3), Num(br.Tipologia.Mel / 1000.0, 3),
                                              Num(br.Tipologia.ZonaSup * 100.0, 1), Num(br.Tipologia.CoeSup0, 2), Num(br.Tipologia.CoeSup1, 2)))
            Else
                elemP.Inserisci(String.Format("Base ({0}; {1}) [m], sommità ({2}; {3}) [m], altezza H= {4} [m]. ",
                                              Num(br.Punto0.x / 100.0, 2), Num(br.Punto0.y / 100.0, 2),
                                              Num(br.Punto1.x / 100.0, 2), Num(br.Punto1.y / 100.0, 2), Num(br.Altezza / 100.0, 2)))
                elemP.Inserisci(String.Format("SEL= {0} [kJ], MEL= {1} [kJ]; oltre il {2}% dell'altezza la resistenza si riduce linearmente da {3} a {4} volte il suo valore in sommità.",
                                              Num(br.Tipologia.Sel / 1000.0, 3), Num(br.Tipologia.Mel / 1000.0, 3),
                                              Num(br.Tipologia.ZonaSup * 100.0, 1), Num(br.Tipologia.CoeSup0, 2), Num(br.Tipologia.CoeSup1, 2)))
            End If

            Dim nImp As Integer = rb.NumeroImpatti
            Dim nTratt As Integer = NumeroTrattenuti(rb)
            elemP = New RelEParagrafo(rl)
            If rb.NumeroPassaggi = 0 Then
                elemP.Inserisci(If(en, "No block reached this barrier.", "Nessun blocco ha raggiunto questa barriera."))
                Return
            End If
            If en Then
                elemP.Inserisci(String.Format("{0} blocks reached the barrier line: {1} hit the barrier ({2} held, {3} passed on) and {4} flew over it.",
                                              rb.NumeroPassaggi, nImp, nTratt, nImp - nTratt, rb.NumeroPassaggi - nImp))
            Else
                elemP.Inserisci(String.Format("{0} blocchi hanno raggiunto la linea della barriera: {1} l'hanno colpita ({2} trattenuti, {3} proseguiti) e {4} l'hanno sorvolata.",
                                              rb.NumeroPassaggi, nImp, nTratt, nImp - nTratt, rb.NumeroPassaggi - nImp))
            End If

            elemP = New RelEParagrafo(rl)
            If en Then
                elemP.Inserisci("Statistics of the blocks reaching the barrier (E= translational kinetic energy, V= velocity, h= height on the barrier from its base, m= mass, D= diameter):")
            Else
                elemP.Inserisci("Statistica dei blocchi che raggiungono la barriera (E= energia cinetica traslazionale, V= velocità, h= altezza sulla barriera dalla base, m= massa, D= diametro):")
            End If

            Dim tab As New RelETabella(rl)
            Dim riga As New RelTabRiga(tab)
            CellaTitolo(riga, "")
            CellaTitolo(riga, "min")
            CellaTitolo(riga, If(en, "mean", "media"))
            CellaTitolo(riga, If(en, "50th perc.", "50° perc."))
            CellaTitolo(riga, If(en, "95th perc.", "95° perc."))
            CellaTitolo(riga, "max")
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
            Dim elemP As RelEParagrafo
            Dim tab As RelETabella
            Dim riga As RelTabRiga
            Dim cel As RelTabCella

            elemP = New RelEParagrafo(rl)
            elemP.Inserisci(If(en, "Barrier check (UNI 11211-4)", "Verifica della barriera (UNI 11211-4)"), New RelStileTes(True, True))

            If es.NumeroBlocchi = 0 Then
                elemP = New RelEParagrafo(rl)
                If en Then
                    elemP.Inserisci("No block reached the barrier: there is no design action and the barrier is ")
                Else
                    elemP.Inserisci("Nessun blocco ha raggiunto la barriera: non vi è azione di progetto e la barriera è ")
                End If
                elemP.Inserisci(TestoEsito(True, en).ToLower, StileEsito(True))
                elemP.Inserisci(".")
                Return
            End If

            elemP = New RelEParagrafo(rl)
            If en Then
                elemP.Inserisci(String.Format("The design values come from the 95th percentiles of the {0} blocks reaching the barrier, increased by the partial factors. ", es.NumeroBlocchi))
                If daVelocita Then
                    elemP.Inserisci("MEL from the velocity: the design energy is computed from the design mass and velocity.")
                Else
                    elemP.Inserisci("MEL from the energy: the design energy is computed from the impact energy.")
                End If
            Else
                elemP.Inserisci(String.Format("I valori di progetto derivano dai 95° percentili dei {0} blocchi che raggiungono la barriera, incrementati dai coefficienti parziali. ", es.NumeroBlocchi))
                If daVelocita Then
                    elemP.Inserisci("MEL da velocità: l'energia di progetto è calcolata da massa e velocità di progetto.")
                Else
                    elemP.Inserisci("MEL da energia: l'energia di progetto è calcolata dall'energia di impatto.")
                End If
            End If

            'coefficienti parziali
            elemP = New RelEParagrafo(rl)
            elemP.Inserisci(If(en, "Partial factors:", "Coefficienti parziali:"))
            tab = New RelETabella(rl)
            riga = New RelTabRiga(tab)
            CellaTitolo(riga, If(en, "factor", "coefficiente"))
            CellaTitolo(riga, If(en, "symbol", "simbolo"))
            CellaTitolo(riga, If(en, "value", "valore"))
            RigaSimbolo(tab, If(en, "topographic survey", "rilievo topografico"), "γ", "Dp", Num(fs.GammaDp, 3))
            RigaSimbolo(tab, If(en, "calculation model", "modello di calcolo"), "γ", "Tr", Num(fs.GammaTr, 3))
            RigaSimbolo(tab, If(en, "velocity (product of the two above)", "velocità (prodotto dei due precedenti)"), "γ", "F", Num(fs.GammaTr * fs.GammaDp, 3))
            RigaSimbolo(tab, If(en, "block volume", "volume dei blocchi"), "γ", "Vol", Num(fs.GammaVol, 3))
            RigaSimbolo(tab, If(en, "unit weight of the blocks", "peso di volume dei blocchi"), "γ", "γ", Num(fs.GammaGamma, 3))
            RigaSimbolo(tab, If(en, "mass (product of the two above)", "massa (prodotto dei due precedenti)"), "γ", "m", Num(fs.GammaVol * fs.GammaGamma, 3))
            RigaSimbolo(tab, If(en, "impact energy", "energia di impatto"), "γ", "R", Num(fs.GammaR, 3))
            RigaSimbolo(tab, If(en, "barrier resistance", "resistenza barriera"), "γ", "E", Num(fs.GammaE, 3))
            RigaSimbolo(tab, If(en, "barrier height", "altezza barriera"), "γ", "H", Num(fs.GammaH, 3))
            RigaSimbolo(tab, If(en, "block diameter", "diametro dei blocchi"), "γ", "Rb", Num(fs.GammaRb, 3))

            'valori caratteristici
            elemP = New RelEParagrafo(rl)
            elemP.Inserisci(If(en, "Characteristic values (95th percentile):", "Valori caratteristici (95° percentile):"))
            tab = New RelETabella(rl)
            riga = New RelTabRiga(tab)
            CellaTitolo(riga, If(en, "quantity", "grandezza"))
            CellaTitolo(riga, If(en, "symbol", "simbolo"))
            CellaTitolo(riga, If(en, "value", "valore"))
            RigaSimbolo(tab, If(en, "translational energy [kJ]", "energia traslazionale [kJ]"), "E", "95", Num(es.Energia95 / 1000.0, 3))
            RigaSimbolo(tab, If(en, "velocity [m/s]", "velocità [m/s]"), "V", "95", Num(es.Velocita95 / 100.0, 2))
            RigaSimbolo(tab, If(en, "mass [kg]", "massa [kg]"), "m", "95", Num(es.Massa95, 2))
            RigaSimbolo(tab, If(en, "diameter [m]", "diametro [m]"), "D", "95", Num(es.Diametro95 / 100.0, 3))
            RigaSimbolo(tab, If(en, "height on the barrier [m]", "altezza sulla barriera [m]"), "h", "95", Num(es.Altezza95 / 100.0, 2))

            'verifica energetica
            Dim coe As Double = br.Tipologia.Coefficiente(es.Altezza95, es.AltezzaBarriera)
            Dim resistenza As Double = es.MelEfficace / fs.GammaE
            elemP = New RelEParagrafo(rl)
            elemP.Inserisci(If(en, "Energy check:", "Verifica energetica:"))
            tab = New RelETabella(rl)
            riga = New RelTabRiga(tab)
            CellaTitolo(riga, If(en, "quantity", "grandezza"))
            CellaTitolo(riga, If(en, "symbol", "simbolo"))
            CellaTitolo(riga, If(en, "value", "valore"))

            riga = New RelTabRiga(tab)
            Cella(riga, If(en, "design energy [kJ]", "energia di progetto [kJ]"))
            cel = New RelTabCella(riga)
            Simbolo(cel, "E", "d")
            cel.Inserisci(" = ")
            If daVelocita Then
                Simbolo(cel, "γ", "R")
                cel.Inserisci("·½·(")
                Simbolo(cel, "m", "95")
                cel.Inserisci("·")
                Simbolo(cel, "γ", "m")
                cel.Inserisci(")·(")
                Simbolo(cel, "V", "95")
                cel.Inserisci("·")
                Simbolo(cel, "γ", "F")
                cel.Inserisci(")²")
            Else
                Simbolo(cel, "γ", "R")
                cel.Inserisci("·")
                Simbolo(cel, "γ", "m")
                cel.Inserisci("·")
                Simbolo(cel, "γ", "F")
                cel.Inserisci("²·")
                Simbolo(cel, "E", "95")
            End If
            Cella(riga, Num(es.EnergiaProgetto / 1000.0, 3))

            RigaSimbolo(tab, If(en, "maximum energy level of the barrier [kJ]", "energia massima della barriera [kJ]"), "MEL", "", Num(br.Tipologia.Mel / 1000.0, 3))
            RigaSimbolo(tab, If(en, "capacity factor at the height h95", "coefficiente di resistenza all'altezza h95"), "c", "h", Num(coe, 3))
            riga = New RelTabRiga(tab)
            Cella(riga, If(en, "design resistance [kJ]", "resistenza di progetto [kJ]"))
            cel = New RelTabCella(riga)
            cel.Inserisci("MEL·")
            Simbolo(cel, "c", "h")
            cel.Inserisci(" / ")
            Simbolo(cel, "γ", "E")
            Cella(riga, Num(resistenza / 1000.0, 3))
            riga = New RelTabRiga(tab)
            Cella(riga, If(en, "safety factor", "fattore di sicurezza"))
            cel = New RelTabCella(riga)
            cel.Inserisci("FS = MEL·")
            Simbolo(cel, "c", "h")
            cel.Inserisci(" / (")
            Simbolo(cel, "γ", "E")
            cel.Inserisci("·")
            Simbolo(cel, "E", "d")
            cel.Inserisci(")")
            Cella(riga, If(Double.IsInfinity(es.Fs), "-", Num(es.Fs, 3)))
            riga = New RelTabRiga(tab)
            cel = New RelTabCella(riga)
            cel.Inserisci(If(en, "energy check", "verifica energetica"))
            cel = New RelTabCella(riga)
            Simbolo(cel, "E", "d")
            cel.Inserisci(" ≤ MEL·")
            Simbolo(cel, "c", "h")
            cel.Inserisci(" / ")
            Simbolo(cel, "γ", "E")
            cel = New RelTabCella(riga)
            cel.Inserisci(TestoEsito(es.EnergiaVerificata, en), StileEsito(es.EnergiaVerificata))

            'confronto con SEL (informativo)
            Dim entroSel As Boolean = es.EnergiaProgetto <= br.Tipologia.Sel * coe
            RigaSimbolo(tab, If(en, "service energy level of the barrier [kJ]", "energia di servizio della barriera [kJ]"), "SEL", "", Num(br.Tipologia.Sel / 1000.0, 3))
            riga = New RelTabRiga(tab)
            Cella(riga, If(en, "design energy within the service level (for information)", "energia di progetto entro il livello di servizio (informativo)"))
            cel = New RelTabCella(riga)
            Simbolo(cel, "E", "d")
            cel.Inserisci(" ≤ SEL·")
            Simbolo(cel, "c", "h")
            Cella(riga, If(entroSel, If(en, "yes", "sì"), "no"))

            'verifica in altezza
            elemP = New RelEParagrafo(rl)
            elemP.Inserisci(If(en, "Height check:", "Verifica in altezza:"))
            tab = New RelETabella(rl)
            riga = New RelTabRiga(tab)
            CellaTitolo(riga, If(en, "quantity", "grandezza"))
            CellaTitolo(riga, If(en, "symbol", "simbolo"))
            CellaTitolo(riga, If(en, "value", "valore"))
            riga = New RelTabRiga(tab)
            Cella(riga, If(en, "design height [m]", "altezza di progetto [m]"))
            cel = New RelTabCella(riga)
            Simbolo(cel, "h", "d")
            cel.Inserisci(" = ")
            Simbolo(cel, "γ", "H")
            cel.Inserisci("·")
            Simbolo(cel, "h", "95")
            cel.Inserisci(" + ")
            Simbolo(cel, "γ", "Rb")
            cel.Inserisci("·")
            Simbolo(cel, "D", "95")
            cel.Inserisci("/2")
            Cella(riga, Num(es.AltezzaProgetto / 100.0, 2))
            RigaSimbolo(tab, If(en, "barrier height [m]", "altezza della barriera [m]"), "H", "", Num(es.AltezzaBarriera / 100.0, 2))
            riga = New RelTabRiga(tab)
            Cella(riga, If(en, "height check", "verifica in altezza"))
            cel = New RelTabCella(riga)
            Simbolo(cel, "h", "d")
            cel.Inserisci(" ≤ H")
            cel = New RelTabCella(riga)
            cel.Inserisci(TestoEsito(es.AltezzaVerificata, en), StileEsito(es.AltezzaVerificata))

            'esito
            Dim ok As Boolean = es.EnergiaVerificata AndAlso es.AltezzaVerificata
            elemP = New RelEParagrafo(rl)
            elemP.Inserisci(If(en, "Result of the check: ", "Esito della verifica: "))
            elemP.Inserisci(TestoEsito(ok, en).ToUpper, StileEsito(ok))
        End Sub

#Region "Helpers"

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

        Private Shared Function NumeroTrattenuti(rb As GeoCadutaMassi2D.RisultatiBarriera) As Integer
            Dim n As Integer = 0
            For i As Integer = 0 To rb.NumeroPassaggi - 1
                If rb.Passaggio(i).Trattenuto Then n += 1
            Next
            Return n
        End Function

        ''' <summary>A header cell: light grey background, like the report's own tables.</summary>
        Private Shared Sub CellaTitolo(riga As RelTabRiga, testo As String)
            Dim cel As New RelTabCella(riga)
            cel.StileCrea()
            cel.Stile.SfoColore = Color.LightGray
            cel.Inserisci(testo)
        End Sub

        Private Shared Sub Cella(riga As RelTabRiga, testo As String)
            Dim cel As New RelTabCella(riga)
            cel.Inserisci(testo)
        End Sub

        ''' <summary>A symbol with a small subscript, e.g. γ with Tr.</summary>
        Private Shared Sub Simbolo(cel As RelTabCella, base As String, pedice As String)
            cel.Inserisci(base)
            If pedice <> "" Then cel.Inserisci(pedice, RelStileTes.RelCarTipo.PedicePiccolo)
        End Sub

        Private Shared Sub RigaSimbolo(tab As RelETabella, descrizione As String, base As String, pedice As String, valore As String)
            Dim riga As New RelTabRiga(tab)
            Cella(riga, descrizione)
            Simbolo(New RelTabCella(riga), base, pedice)
            Cella(riga, valore)
        End Sub

        ''' <summary>Minimum, mean, median, 95th percentile and maximum of one value of the blocks reaching the barrier.</summary>
        Private Shared Sub RigaStatistica(tab As RelETabella, rb As GeoCadutaMassi2D.RisultatiBarriera, nome As String,
                                          valore As Func(Of GeoCadutaMassi2D.PassaggioBarriera, Double), decimali As Integer)
            Dim somma As Double = 0.0
            For i As Integer = 0 To rb.NumeroPassaggi - 1
                somma += valore(rb.Passaggio(i))
            Next
            Dim riga As New RelTabRiga(tab)
            Cella(riga, nome)
            Cella(riga, Num(rb.Percentile(valore, 0.0), decimali))
            Cella(riga, Num(somma / rb.NumeroPassaggi, decimali))
            Cella(riga, Num(rb.Percentile(valore, 50.0), decimali))
            Cella(riga, Num(rb.Percentile(valore, 95.0), decimali))
            Cella(riga, Num(rb.Percentile(valore, 100.0), decimali))
        End Sub

#End Region

    End Class

End Namespace
