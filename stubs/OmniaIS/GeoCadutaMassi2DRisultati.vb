' Replacement for the maker's OmniaIS library (not available): the results of the 2D rock-fall analysis and their statistics, written from their callers in src/.
' Units: lengths cm, time s, velocity cm/s, mass kg, energy J, ω in rad/s.
Namespace OmniaIS

    Partial Public Class GeoCadutaMassi2D

#Region "Traiettorie"

        ''' <summary>
        ''' An event of a trajectory. Values with 0 are just before the event, with 1 just after it
        ''' (the motion Moto1 lasts until the next event). Param* are the soil and forest values in force.
        ''' </summary>
        Public Class DatiEvento
            Public Property Tipo As TipoEvento
            ''' <summary>Segment (Terreno, Forza, Fine), barrier (Barriera, EvBarrTat) or release zone (Distacco).</summary>
            Public Property IndiceA As Integer
            Public Property Punto As G2dPunto
            Public Property Tempo As Double
            Public Property Moto1 As TipoMoto
            Public Property Velocita0 As G2dVettore
            Public Property Velocita1 As G2dVettore
            Public Property EnergiaTr0 As Double
            Public Property EnergiaTr1 As Double
            Public Property ParamRt As Double
            Public Property ParamRn As Double
            Public Property ParamDelta1 As Double
            Public Property ParamMu1 As Double
            Public Property ParamSr As Double
            Public Property ParamCvX As Double
            Public Property ParamCvY As Double
            ''' <summary>The motion from this event to the next one (Nothing after the stop).</summary>
            Friend Property Tratto As Tratto
        End Class

        ''' <summary>The events of one block, from its release (event 0) to its stop (last event).</summary>
        Public Class DatiTraiettoria
            Private ReadOnly m_eventi As New List(Of DatiEvento)

            Public Property Masso As DatiMasso
            Public Property Arresto As TipoArresto = TipoArresto.Nessuno
            ''' <summary>False for trajectories left out of the statistics (see OpzioniCalcolo.DisattivaTrPer*).</summary>
            Public Property Attiva As Boolean = True

            Friend Sub AggiungiEvento(ev As DatiEvento)
                m_eventi.Add(ev)
            End Sub

            Public ReadOnly Property NumeroEventi As Integer
                Get
                    Return m_eventi.Count
                End Get
            End Property

            Default Public ReadOnly Property Item(j As Integer) As DatiEvento
                Get
                    Return m_eventi(j)
                End Get
            End Property

            Public ReadOnly Property Evento(j As Integer) As DatiEvento
                Get
                    Return m_eventi(j)
                End Get
            End Property

            ''' <summary>Total time (s).</summary>
            Public ReadOnly Property Durata As Double
                Get
                    If m_eventi.Count = 0 Then Return 0.0
                    Return m_eventi(m_eventi.Count - 1).Tempo
                End Get
            End Property

            ''' <summary>Index of the last event with Tempo ≤ t, -1 if none.</summary>
            Friend Function EventoAlTempo(t As Double) As Integer
                Dim lo As Integer = 0, hi As Integer = m_eventi.Count - 1, r As Integer = -1
                Do While lo <= hi
                    Dim m As Integer = (lo + hi) \ 2
                    If m_eventi(m).Tempo <= t Then
                        r = m : lo = m + 1
                    Else
                        hi = m - 1
                    End If
                Loop
                Return r
            End Function

            ''' <summary>Duration of the span from event j to event j + 1 (0 for the last one).</summary>
            Friend Function DurataTratto(j As Integer) As Double
                If j < 0 OrElse j >= m_eventi.Count - 1 Then Return 0.0
                Return m_eventi(j + 1).Tempo - m_eventi(j).Tempo
            End Function
        End Class

        Public Class DatiTraiettorie
            Private ReadOnly m_tr As DatiTraiettoria()

            Friend Sub New(tr As DatiTraiettoria())
                m_tr = tr
            End Sub

            Public ReadOnly Property NumeroTraiettorie As Integer
                Get
                    Return m_tr.Length
                End Get
            End Property

            Default Public ReadOnly Property Item(i As Integer) As DatiTraiettoria
                Get
                    Return m_tr(i)
                End Get
            End Property

            Public ReadOnly Property Traiettoria(i As Integer) As DatiTraiettoria
                Get
                    Return m_tr(i)
                End Get
            End Property
        End Class

#End Region

#Region "Sezioni"

        ''' <summary>
        ''' A vertical section at X: the number of active trajectories crossing it and the extremes of
        ''' their translational energy (J), speed (cm/s) and height above the profile (cm), each with
        ''' the trajectory holding it (-1 when no trajectory crosses the section).
        ''' </summary>
        Public Class DatiSezione
            Public Property X As Double
            Public Property NumTr As Integer
            Public Property MaxEcin As Double
            Public Property MinEcin As Double
            Public Property IndMaxEcin As Integer = -1
            Public Property IndMinEcin As Integer = -1
            Public Property MaxVtr As Double
            Public Property MinVtr As Double
            Public Property IndMaxVtr As Integer = -1
            Public Property IndMinVtr As Integer = -1
            Public Property MaxHpr As Double
            Public Property MinHpr As Double
            Public Property IndMaxHpr As Integer = -1
            Public Property IndMinHpr As Integer = -1
            Friend UltimaTraiettoria As Integer = -1

            Friend Sub Registra(itr As Integer, e As Double, v As Double, h As Double)
                If UltimaTraiettoria <> itr Then
                    NumTr += 1
                    UltimaTraiettoria = itr
                End If
                If IndMaxEcin < 0 OrElse e > MaxEcin Then MaxEcin = e : IndMaxEcin = itr
                If IndMinEcin < 0 OrElse e < MinEcin Then MinEcin = e : IndMinEcin = itr
                If IndMaxVtr < 0 OrElse v > MaxVtr Then MaxVtr = v : IndMaxVtr = itr
                If IndMinVtr < 0 OrElse v < MinVtr Then MinVtr = v : IndMinVtr = itr
                If IndMaxHpr < 0 OrElse h > MaxHpr Then MaxHpr = h : IndMaxHpr = itr
                If IndMinHpr < 0 OrElse h < MinHpr Then MinHpr = h : IndMinHpr = itr
            End Sub
        End Class

        Public Class DatiSezioni
            Private ReadOnly m_sez As New List(Of DatiSezione)

            Friend Sub Aggiungi(s As DatiSezione)
                m_sez.Add(s)
            End Sub

            Public ReadOnly Property NumeroSezioni As Integer
                Get
                    Return m_sez.Count
                End Get
            End Property

            Default Public ReadOnly Property Item(i As Integer) As DatiSezione
                Get
                    Return m_sez(i)
                End Get
            End Property
        End Class

#End Region

#Region "Barriere"

        ''' <summary>A block reaching a barrier: an impact, or a flight over its top.</summary>
        Public Class PassaggioBarriera
            Public Property Traiettoria As Integer
            Public Property Evento As Integer
            Public Property Impatto As Boolean
            ''' <summary>Height along the barrier from its base (cm); above the barrier's height for a fly-over.</summary>
            Public Property Altezza As Double
            Public Property Velocita As Double
            Public Property Energia As Double
            Public Property Massa As Double
            Public Property Diametro As Double
            Public Property Tempo As Double
            ''' <summary>The barrier held the block.</summary>
            Public Property Trattenuto As Boolean
        End Class

        ''' <summary>
        ''' Barrier check in the style of UNI 11211-4, from the 95th percentiles of the blocks reaching
        ''' the barrier. γF = γTr·γDp, γm = γVol·γγ. Design energy Ed = γR·γm·γF²·E95 (FSspint, "MEL da
        ''' energia") or Ed = γR·½·(m95·γm)·(v95·γF)² (FSfoder, "MEL da velocità"); verified when
        ''' Ed ≤ MEL·c(h95)/γE, with Fs = MEL·c(h95)/(γE·Ed). Design height Hd = γH·h95 + γRb·D95/2 ≤ H.
        ''' </summary>
        Public Class EsitoVerificaBarriera
            Public Property NumeroBlocchi As Integer
            Public Property Velocita95 As Double
            Public Property Energia95 As Double
            Public Property Altezza95 As Double
            Public Property Massa95 As Double
            Public Property Diametro95 As Double
            Public Property EnergiaProgetto As Double
            Public Property MelEfficace As Double
            Public Property Fs As Double
            Public Property EnergiaVerificata As Boolean
            Public Property AltezzaProgetto As Double
            Public Property AltezzaBarriera As Double
            Public Property AltezzaVerificata As Boolean
        End Class

        ''' <summary>The blocks that reached one barrier.</summary>
        Public Class RisultatiBarriera
            Private ReadOnly m_barriera As DatiBarriera
            Private ReadOnly m_passaggi As New List(Of PassaggioBarriera)

            Friend Sub New(b As DatiBarriera)
                m_barriera = b
            End Sub

            Friend Sub Aggiungi(p As PassaggioBarriera)
                m_passaggi.Add(p)
            End Sub

            Public ReadOnly Property Barriera As DatiBarriera
                Get
                    Return m_barriera
                End Get
            End Property

            Public ReadOnly Property NumeroPassaggi As Integer
                Get
                    Return m_passaggi.Count
                End Get
            End Property

            Public ReadOnly Property Passaggio(i As Integer) As PassaggioBarriera
                Get
                    Return m_passaggi(i)
                End Get
            End Property

            Public ReadOnly Property NumeroImpatti As Integer
                Get
                    Return m_passaggi.FindAll(Function(p) p.Impatto).Count
                End Get
            End Property

            ''' <summary>The blocks the barrier held.</summary>
            Friend ReadOnly Property NumeroTrattenuti As Integer
                Get
                    Return m_passaggi.FindAll(Function(p) p.Trattenuto).Count
                End Get
            End Property

            ''' <summary>Largest translational energy of the impacts (J), 0 without impacts.</summary>
            Public ReadOnly Property MaxEcin As Double
                Get
                    Dim m As Double = 0.0
                    For Each p As PassaggioBarriera In m_passaggi
                        If p.Impatto Then m = Math.Max(m, p.Energia)
                    Next
                    Return m
                End Get
            End Property

            ''' <summary>Percentile (0-100, linear between ranks) of a value of the passages; 0 without passages.</summary>
            Public Function Percentile(valore As Func(Of PassaggioBarriera, Double), perc As Double) As Double
                If m_passaggi.Count = 0 Then Return 0.0
                Dim v As New List(Of Double)
                For Each p As PassaggioBarriera In m_passaggi
                    v.Add(valore(p))
                Next
                v.Sort()
                Dim r As Double = Math.Max(0.0, Math.Min(1.0, perc / 100.0)) * (v.Count - 1)
                Dim i As Integer = CInt(Math.Floor(r))
                If i >= v.Count - 1 Then Return v(v.Count - 1)
                Return v(i) + (r - i) * (v(i + 1) - v(i))
            End Function

            Public Function Verifica(fs As FsBarriere) As EsitoVerificaBarriera
                Dim es As New EsitoVerificaBarriera
                es.NumeroBlocchi = m_passaggi.Count
                es.Velocita95 = Percentile(Function(p) p.Velocita, 95.0)
                es.Energia95 = Percentile(Function(p) p.Energia, 95.0)
                es.Altezza95 = Percentile(Function(p) p.Altezza, 95.0)
                es.Massa95 = Percentile(Function(p) p.Massa, 95.0)
                es.Diametro95 = Percentile(Function(p) p.Diametro, 95.0)
                Dim gF As Double = fs.GammaTr * fs.GammaDp
                Dim gM As Double = fs.GammaVol * fs.GammaGamma
                If m_barriera.Verifica = VerificaBarriera.FSfoder Then
                    es.EnergiaProgetto = fs.GammaR * 0.5 * es.Massa95 * gM * (es.Velocita95 * gF) ^ 2 / 10000.0
                Else
                    es.EnergiaProgetto = fs.GammaR * gM * gF * gF * es.Energia95
                End If
                es.AltezzaBarriera = m_barriera.Altezza
                es.MelEfficace = m_barriera.Tipologia.Mel * m_barriera.Tipologia.Coefficiente(es.Altezza95, es.AltezzaBarriera)
                es.Fs = If(es.EnergiaProgetto > 0.0, es.MelEfficace / (fs.GammaE * es.EnergiaProgetto), Double.PositiveInfinity)
                es.EnergiaVerificata = es.EnergiaProgetto <= es.MelEfficace / fs.GammaE
                es.AltezzaProgetto = fs.GammaH * es.Altezza95 + fs.GammaRb * es.Diametro95 / 2.0
                es.AltezzaVerificata = es.AltezzaProgetto <= es.AltezzaBarriera
                Return es
            End Function
        End Class

        Public Class DatiBarriere
            Private ReadOnly m_bar As New List(Of RisultatiBarriera)

            Friend Sub Aggiungi(r As RisultatiBarriera)
                m_bar.Add(r)
            End Sub

            Public ReadOnly Property NumeroBarriere As Integer
                Get
                    Return m_bar.Count
                End Get
            End Property

            Default Public ReadOnly Property Item(i As Integer) As RisultatiBarriera
                Get
                    Return m_bar(i)
                End Get
            End Property

            ''' <summary>Largest impact energy on barrier i (J).</summary>
            Public ReadOnly Property MaxEcin(i As Integer) As Double
                Get
                    Return m_bar(i).MaxEcin
                End Get
            End Property
        End Class

#End Region

#Region "Segmenti"

        ''' <summary>
        ''' Extremes over the segments of one soil: TrMaxEcin (J) and TrMaxHpr (cm) of the blocks passing
        ''' over them, CoMaxEcin (J) at contact (impacts and contact motion), NumFe blocks stopped on them.
        ''' </summary>
        Public Class DatiGruppoTerreno
            Public Property TrMaxEcin As Double
            Public Property TrMaxHpr As Double
            Public Property CoMaxEcin As Double
            Public Property NumFe As Integer

            Friend Sub Unisci(g As DatiGruppoTerreno)
                TrMaxEcin = Math.Max(TrMaxEcin, g.TrMaxEcin)
                TrMaxHpr = Math.Max(TrMaxHpr, g.TrMaxHpr)
                CoMaxEcin = Math.Max(CoMaxEcin, g.CoMaxEcin)
                NumFe += g.NumFe
            End Sub
        End Class

        Public Class DatiSegmenti
            Private ReadOnly m_seg As DatiGruppoTerreno()
            Private ReadOnly m_gruppi As DatiGruppoTerreno()

            Friend Sub New(segmenti As DatiGruppoTerreno(), gruppi As DatiGruppoTerreno())
                m_seg = segmenti
                m_gruppi = gruppi
            End Sub

            Public ReadOnly Property GruppoTerreno(iTer As Integer) As DatiGruppoTerreno
                Get
                    Return m_gruppi(iTer)
                End Get
            End Property
        End Class

#End Region

        ''' <summary>The results of CalcolaCadutaMassi, with the copy of the model they come from.</summary>
        Public Class DatiAnalisi
            Private ReadOnly m_md As GeoCadutaMassi2D
            Private ReadOnly m_geo As Geometria
            Private ReadOnly m_traiettorie As DatiTraiettorie
            Private m_sezioni As New DatiSezioni
            Private m_barriere As New DatiBarriere
            Private m_segmenti As DatiSegmenti
            ' per trajectory: total time, largest speed, energy and horizontal distance, and their event
            Private ReadOnly m_valT(), m_valV(), m_valE(), m_valD() As Double
            Private ReadOnly m_evT(), m_evV(), m_evE(), m_evD() As Integer
            ' their extremes over the trajectories
            Private ReadOnly m_estT, m_estV, m_estE, m_estD As Estremi

            Friend Sub New(md As GeoCadutaMassi2D, geo As Geometria, tr As DatiTraiettoria())
                m_md = md
                m_geo = geo
                m_traiettorie = New DatiTraiettorie(tr)
                For b As Integer = 0 To md.NumeroBarriere - 1
                    m_barriere.Aggiungi(New RisultatiBarriera(md.Barriera(b)))
                Next
                Dim n As Integer = tr.Length
                ReDim m_valT(n - 1), m_valV(n - 1), m_valE(n - 1), m_valD(n - 1)
                ReDim m_evT(n - 1), m_evV(n - 1), m_evE(n - 1), m_evD(n - 1)
                For i As Integer = 0 To n - 1
                    Dim t As DatiTraiettoria = tr(i)
                    m_evT(i) = t.NumeroEventi - 1
                    m_valT(i) = t.Durata
                    Dim x0 As Double = t(0).Punto.x
                    For j As Integer = 0 To t.NumeroEventi - 1
                        Dim ev As DatiEvento = t(j)
                        Dim v As Double = Math.Max(ev.Velocita0.Modulo, ev.Velocita1.Modulo)
                        If v > m_valV(i) OrElse j = 0 Then m_valV(i) = v : m_evV(i) = j
                        Dim e As Double = Math.Max(ev.EnergiaTr0, ev.EnergiaTr1)
                        If e > m_valE(i) OrElse j = 0 Then m_valE(i) = e : m_evE(i) = j
                        Dim d As Double = Math.Abs(ev.Punto.x - x0)
                        If d > m_valD(i) OrElse j = 0 Then m_valD(i) = d : m_evD(i) = j
                    Next
                Next
                m_estT = New Estremi(m_valT, m_evT)
                m_estV = New Estremi(m_valV, m_evV)
                m_estE = New Estremi(m_valE, m_evE)
                m_estD = New Estremi(m_valD, m_evD)
            End Sub

            Friend ReadOnly Property Modello As GeoCadutaMassi2D
                Get
                    Return m_md
                End Get
            End Property

            Public ReadOnly Property DatiTraiettorie As DatiTraiettorie
                Get
                    Return m_traiettorie
                End Get
            End Property

            Public ReadOnly Property DatiSezioni As DatiSezioni
                Get
                    Return m_sezioni
                End Get
            End Property

            Public ReadOnly Property DatiBarriere As DatiBarriere
                Get
                    Return m_barriere
                End Get
            End Property

            ''' <summary>Nothing until CalcolaSegmenti.</summary>
            Public ReadOnly Property DatiSegmenti As DatiSegmenti
                Get
                    Return m_segmenti
                End Get
            End Property

#Region "Estremi sulle traiettorie"

            ''' <summary>Over all trajectories: the trajectory, event and value of the largest and of the smallest value (-1 and NaN without trajectories).</summary>
            Private Class Estremi
                Public ItrMax As Integer = -1, IevMax As Integer = -1, ValMax As Double = Double.NaN
                Public ItrMin As Integer = -1, IevMin As Integer = -1, ValMin As Double = Double.NaN

                Public Sub New(val As Double(), ev As Integer())
                    For i As Integer = 0 To val.Length - 1
                        If ItrMax < 0 OrElse val(i) > ValMax Then ItrMax = i : IevMax = ev(i) : ValMax = val(i)
                        If ItrMin < 0 OrElse val(i) < ValMin Then ItrMin = i : IevMin = ev(i) : ValMin = val(i)
                    Next
                End Sub

                Public Sub Leggi(ByRef itrMax As Integer, ByRef ievMax As Integer, ByRef valMax As Double,
                                 ByRef itrMin As Integer, ByRef ievMin As Integer, ByRef valMin As Double)
                    itrMax = Me.ItrMax : ievMax = Me.IevMax : valMax = Me.ValMax
                    itrMin = Me.ItrMin : ievMin = Me.IevMin : valMin = Me.ValMin
                End Sub
            End Class

            ''' <summary>Total time (s): the longest and the shortest trajectory.</summary>
            Public Sub TraiettoriaTmax(ByRef itrMax As Integer, ByRef ievMax As Integer, ByRef valMax As Double,
                                       ByRef itrMin As Integer, ByRef ievMin As Integer, ByRef valMin As Double)
                m_estT.Leggi(itrMax, ievMax, valMax, itrMin, ievMin, valMin)
            End Sub

            Public Function TraiettoriaTmax(itr As Integer) As Double
                Return m_valT(itr)
            End Function

            ''' <summary>Largest translational speed (cm/s) of each trajectory: the extremes over the trajectories.</summary>
            Public Sub TraiettoriaVmax(ByRef itrMax As Integer, ByRef ievMax As Integer, ByRef valMax As Double,
                                       ByRef itrMin As Integer, ByRef ievMin As Integer, ByRef valMin As Double)
                m_estV.Leggi(itrMax, ievMax, valMax, itrMin, ievMin, valMin)
            End Sub

            Public Function TraiettoriaVmax(itr As Integer) As Double
                Return m_valV(itr)
            End Function

            ''' <summary>Largest translational energy (J) of each trajectory: the extremes over the trajectories.</summary>
            Public Sub TraiettoriaEmax(ByRef itrMax As Integer, ByRef ievMax As Integer, ByRef valMax As Double,
                                       ByRef itrMin As Integer, ByRef ievMin As Integer, ByRef valMin As Double)
                m_estE.Leggi(itrMax, ievMax, valMax, itrMin, ievMin, valMin)
            End Sub

            Public Function TraiettoriaEmax(itr As Integer) As Double
                Return m_valE(itr)
            End Function

            ''' <summary>Largest horizontal distance from the origin (cm) of each trajectory: the extremes over the trajectories.</summary>
            Public Sub TraiettoriaDmax(ByRef itrMax As Integer, ByRef ievMax As Integer, ByRef valMax As Double,
                                       ByRef itrMin As Integer, ByRef ievMin As Integer, ByRef valMin As Double)
                m_estD.Leggi(itrMax, ievMax, valMax, itrMin, ievMin, valMin)
            End Sub

            Public Function TraiettoriaDmax(itr As Integer) As Double
                Return m_valD(itr)
            End Function

#End Region

#Region "Moto a un istante"

            ''' <summary>
            ''' State of trajectory itr at time t: position p, velocity v, angular velocity w (rad/s),
            ''' translational and rotational energy (J), and iev the last event with Tempo ≤ t (-1 if none).
            ''' Before the release the block is at its release point, after the stop at its final point, at rest.
            ''' </summary>
            Public Sub PuntoSuTraiettoria(itr As Integer, t As Double, ByRef p As G2dPunto, ByRef v As G2dVettore, ByRef w As Double,
                                          ByRef eTr As Double, ByRef eRot As Double, ByRef iev As Integer)
                Dim tr As DatiTraiettoria = m_traiettorie(itr)
                iev = tr.EventoAlTempo(t)
                Dim ev As DatiEvento = tr(Math.Max(0, iev))
                If iev < 0 OrElse ev.Tratto Is Nothing Then
                    p = ev.Punto
                    v = New G2dVettore(0.0, 0.0)
                    w = 0.0
                Else
                    Dim tau As Double = t - ev.Tempo
                    p = ev.Tratto.Posizione(tau)
                    v = ev.Tratto.Velocita(tau)
                    w = ev.Tratto.Omega(tau)
                End If
                eTr = EnergiaCinetica(tr.Masso.Massa, v)
                eRot = EnergiaRotazione(tr.Masso.MomJ, w)
            End Sub

            ''' <summary>The path of trajectory itr: each span sampled with at least nMin intervals of at most dt seconds.</summary>
            Public Function LineaTraiettoria(itr As Integer, dt As Double, nMin As Integer) As G2dPolilinea
                Dim tr As DatiTraiettoria = m_traiettorie(itr)
                Dim pol As New G2dPolilinea
                For j As Integer = 0 To tr.NumeroEventi - 1
                    Dim ev As DatiEvento = tr(j)
                    Dim durata As Double = tr.DurataTratto(j)
                    pol.Aggiungi(ev.Punto)
                    If ev.Tratto Is Nothing OrElse durata <= 0.0 Then Continue For
                    Dim n As Integer = Math.Max(Math.Max(1, nMin), CInt(Math.Ceiling(durata / Math.Max(dt, 0.000001))))
                    For k As Integer = 1 To n - 1
                        pol.Aggiungi(ev.Tratto.Posizione(durata * k / n))
                    Next
                Next
                Return pol
            End Function

            ''' <summary>Total time of trajectory itr (s).</summary>
            Public Function TempoTraiettoria(itr As Integer) As Double
                Return m_traiettorie(itr).Durata
            End Function

            ''' <summary>Time from event iev to event iev + 1 of trajectory itr (s); 0 for the last event.</summary>
            Public Function TempoTraiettoria(itr As Integer, iev As Integer) As Double
                Return m_traiettorie(itr).DurataTratto(iev)
            End Function

            ''' <summary>The longest total time: of all trajectories, or of the active ones when soloAttive.</summary>
            Public Function TempoMassimo(soloAttive As Boolean) As Double
                Dim m As Double = 0.0
                For i As Integer = 0 To m_traiettorie.NumeroTraiettorie - 1
                    If soloAttive AndAlso Not m_traiettorie(i).Attiva Then Continue For
                    m = Math.Max(m, m_traiettorie(i).Durata)
                Next
                Return m
            End Function

#End Region

#Region "Statistiche"

            ''' <summary>Impacts (and, with RisultatiBarriereSuVersante, fly-overs) of the active trajectories on each barrier.</summary>
            Public Function CalcolaBarriere(err As ErrAscoltatore) As Boolean
                Dim bar As New DatiBarriere
                For b As Integer = 0 To m_md.NumeroBarriere - 1
                    bar.Aggiungi(New RisultatiBarriera(m_md.Barriera(b)))
                Next
                Dim sopra As Boolean = m_md.OpzioniDiCalcolo.RisultatiBarriereSuVersante
                For itr As Integer = 0 To m_traiettorie.NumeroTraiettorie - 1
                    Dim tr As DatiTraiettoria = m_traiettorie(itr)
                    If Not tr.Attiva Then Continue For
                    For j As Integer = 0 To tr.NumeroEventi - 1
                        Dim ev As DatiEvento = tr(j)
                        Dim impatto As Boolean = ev.Tipo = TipoEvento.Barriera
                        If Not impatto AndAlso Not (sopra AndAlso ev.Tipo = TipoEvento.EvBarrTat) Then Continue For
                        Dim b As Integer = ev.IndiceA
                        Dim pb As New PassaggioBarriera
                        pb.Traiettoria = itr
                        pb.Evento = j
                        pb.Impatto = impatto
                        pb.Altezza = Math.Max(0.0, (ev.Punto.x - m_geo.BarBase(b).x) * m_geo.BarDir(b).u + (ev.Punto.y - m_geo.BarBase(b).y) * m_geo.BarDir(b).v)
                        pb.Velocita = ev.Velocita0.Modulo
                        pb.Energia = ev.EnergiaTr0
                        pb.Massa = tr.Masso.Massa
                        pb.Diametro = tr.Masso.Diametro
                        pb.Tempo = ev.Tempo
                        pb.Trattenuto = impatto AndAlso j = tr.NumeroEventi - 1 AndAlso tr.Arresto = TipoArresto.Barriera
                        bar(b).Aggiungi(pb)
                    Next
                Next
                m_barriere = bar
                Return m_traiettorie.NumeroTraiettorie > 0
            End Function

            ''' <summary>
            ''' Sections from the profile's Xmin to Xmax, spaced at most CampionamentoDxMax, plus (option)
            ''' one at every event x, merged within 1 cm; each gets the extremes of the active trajectories
            ''' crossing it.
            ''' </summary>
            Public Function CalcolaSezioni(err As ErrAscoltatore) As Boolean
                Dim op As OpzioniCalcolo = m_md.OpzioniDiCalcolo
                Dim xmin As Double = m_geo.Xmin, xmax As Double = m_geo.Xmax
                Dim xs As New List(Of Double)
                Dim n As Integer = Math.Max(1, CInt(Math.Ceiling((xmax - xmin) / Math.Max(5.0, op.CampionamentoDxMax))))
                For i As Integer = 0 To n
                    xs.Add(xmin + i * (xmax - xmin) / n)
                Next
                If op.CampionamentoIncludiEventi Then
                    For itr As Integer = 0 To m_traiettorie.NumeroTraiettorie - 1
                        Dim tr As DatiTraiettoria = m_traiettorie(itr)
                        If Not tr.Attiva Then Continue For
                        For j As Integer = 0 To tr.NumeroEventi - 1
                            Dim x As Double = tr(j).Punto.x
                            If x >= xmin AndAlso x <= xmax Then xs.Add(x)
                        Next
                    Next
                End If
                xs.Sort()
                Dim sezioni As New DatiSezioni
                Dim lista As New List(Of DatiSezione)
                For Each x As Double In xs
                    If lista.Count = 0 OrElse x >= lista(lista.Count - 1).X + 1.0 Then
                        Dim s As New DatiSezione With {.X = x}
                        lista.Add(s)
                        sezioni.Aggiungi(s)
                    End If
                Next

                For itr As Integer = 0 To m_traiettorie.NumeroTraiettorie - 1
                    Dim tr As DatiTraiettoria = m_traiettorie(itr)
                    If Not tr.Attiva Then Continue For
                    For j As Integer = 0 To tr.NumeroEventi - 2
                        Dim tt As Tratto = tr(j).Tratto
                        Dim durata As Double = tr.DurataTratto(j)
                        If tt Is Nothing OrElse durata <= 0.0 Then Continue For
                        Dim xa As Double = tt.P0.x, xb As Double = tt.Posizione(durata).x
                        Dim lo As Double = Math.Min(xa, xb), hi As Double = Math.Max(xa, xb)
                        For k As Integer = PrimaSezione(lista, lo - 0.000001) To lista.Count - 1
                            Dim sz As DatiSezione = lista(k)
                            If sz.X > hi + 0.000001 Then Exit For
                            If hi - lo < 0.000001 Then
                                ' a vertical span: its extremes are at its ends
                                RegistraSezione(sz, itr, tt, 0.0)
                                RegistraSezione(sz, itr, tt, durata)
                            Else
                                RegistraSezione(sz, itr, tt, tt.TempoPerX(sz.X, durata))
                            End If
                        Next
                    Next
                Next
                m_sezioni = sezioni
                Return m_traiettorie.NumeroTraiettorie > 0
            End Function

            Private Shared Function PrimaSezione(lista As List(Of DatiSezione), x As Double) As Integer
                Dim lo As Integer = 0, hi As Integer = lista.Count
                Do While lo < hi
                    Dim m As Integer = (lo + hi) \ 2
                    If lista(m).X < x Then lo = m + 1 Else hi = m
                Loop
                Return lo
            End Function

            Private Sub RegistraSezione(sz As DatiSezione, itr As Integer, tt As Tratto, tau As Double)
                Dim p As G2dPunto = tt.Posizione(tau)
                Dim v As G2dVettore = tt.Velocita(tau)
                Dim m As Double = m_traiettorie(itr).Masso.Massa
                Dim js As Integer
                Dim z As Double = m_geo.QuotaSotto(sz.X, p.y, js)
                Dim h As Double = If(js >= 0, Math.Max(0.0, p.y - z), 0.0)
                sz.Registra(itr, EnergiaCinetica(m, v), v.Modulo, h)
            End Sub

            ''' <summary>
            ''' Per segment, then per soil: the largest energy and height of the active trajectories passing
            ''' over it (sampled every 0.01 s), the largest energy at contact, and the blocks stopped on it.
            ''' Barrier soils get the impacts on their barrier and the blocks it holds.
            ''' </summary>
            Public Function CalcolaSegmenti(err As ErrAscoltatore) As Boolean
                Dim ns As Integer = m_geo.NumSegmenti
                Dim seg(ns - 1) As DatiGruppoTerreno
                For j As Integer = 0 To ns - 1
                    seg(j) = New DatiGruppoTerreno
                Next
                Dim gruppi(m_md.NumeroTerreni - 1) As DatiGruppoTerreno
                For k As Integer = 0 To gruppi.Length - 1
                    gruppi(k) = New DatiGruppoTerreno
                Next

                For itr As Integer = 0 To m_traiettorie.NumeroTraiettorie - 1
                    Dim tr As DatiTraiettoria = m_traiettorie(itr)
                    If Not tr.Attiva Then Continue For
                    Dim m As Double = tr.Masso.Massa
                    For j As Integer = 0 To tr.NumeroEventi - 1
                        Dim ev As DatiEvento = tr(j)
                        If ev.Tipo = TipoEvento.Terreno AndAlso ev.IndiceA >= 0 AndAlso ev.IndiceA < ns Then
                            seg(ev.IndiceA).CoMaxEcin = Math.Max(seg(ev.IndiceA).CoMaxEcin, ev.EnergiaTr0)
                        ElseIf ev.Tipo = TipoEvento.Barriera Then
                            Dim kb As Integer = m_md.Barriera(ev.IndiceA).Tipologia.TipoTerreno
                            If kb >= 0 AndAlso kb < gruppi.Length Then
                                gruppi(kb).TrMaxEcin = Math.Max(gruppi(kb).TrMaxEcin, ev.EnergiaTr0)
                                gruppi(kb).CoMaxEcin = Math.Max(gruppi(kb).CoMaxEcin, ev.EnergiaTr0)
                                If j = tr.NumeroEventi - 1 AndAlso tr.Arresto = TipoArresto.Barriera Then gruppi(kb).NumFe += 1
                            End If
                        End If
                        Dim tt As Tratto = ev.Tratto
                        Dim durata As Double = tr.DurataTratto(j)
                        If tt Is Nothing OrElse durata <= 0.0 Then Continue For
                        Dim n As Integer = Math.Max(2, Math.Min(500, CInt(Math.Ceiling(durata / 0.01))))
                        For k As Integer = 0 To n
                            Dim p As G2dPunto = tt.Posizione(durata * k / n)
                            Dim v As G2dVettore = tt.Velocita(durata * k / n)
                            Dim e As Double = EnergiaCinetica(m, v)
                            Dim js As Integer
                            Dim z As Double = m_geo.QuotaSotto(p.x, p.y, js)
                            If js < 0 Then Continue For
                            seg(js).TrMaxEcin = Math.Max(seg(js).TrMaxEcin, e)
                            seg(js).TrMaxHpr = Math.Max(seg(js).TrMaxHpr, p.y - z)
                            If tt.Segmento >= 0 Then seg(tt.Segmento).CoMaxEcin = Math.Max(seg(tt.Segmento).CoMaxEcin, e)
                        Next
                    Next
                    If tr.Arresto = TipoArresto.VelocitaMinima OrElse tr.Arresto = TipoArresto.EnergiaMinima Then
                        Dim js As Integer = m_geo.SegmentoSotto(tr(tr.NumeroEventi - 1).Punto)
                        If js >= 0 Then seg(js).NumFe += 1
                    End If
                Next

                For j As Integer = 0 To ns - 1
                    gruppi(m_geo.Terreno(j)).Unisci(seg(j))
                Next
                m_segmenti = New DatiSegmenti(seg, gruppi)
                Return m_traiettorie.NumeroTraiettorie > 0
            End Function

#End Region

        End Class

    End Class

End Namespace
