' Replacement for the maker's OmniaIS library (not available): the 2D rock-fall simulation, written from its callers in src/.
' Units: lengths cm, time s, velocity cm/s, mass kg, energy J (E = ½·m·v²/10⁴), angles in degrees, ω in rad/s (clockwise positive).

Namespace OmniaIS

    Partial Public Class GeoCadutaMassi2D

        ''' <summary>
        ''' Simulates one trajectory per released block and returns the results with a copy of this model.
        ''' Errors of single trajectories end them (Arresto = Errore) and are reported to the listener; an invalid
        ''' model throws.
        ''' </summary>
        Public Function CalcolaCadutaMassi(ascoltatore As ErrAscoltatore) As DatiAnalisi
            Dim md As GeoCadutaMassi2D = Clona()
            Dim geo As New Geometria(md)

            ' the blocks in zone order
            Dim zone As New List(Of Integer)
            Dim numeri As New List(Of Integer)
            For iz As Integer = 0 To md.NumeroPuntiDisgaggio - 1
                For ib As Integer = 0 To md.PuntoDisgaggio(iz).NumeroMassi - 1
                    zone.Add(iz)
                    numeri.Add(ib)
                Next
            Next

            Dim seme As Integer
            If md.OpzioniDiCalcolo.SemeNumeriCasuali.HasValue Then
                seme = md.OpzioniDiCalcolo.SemeNumeriCasuali.Value
            Else
                seme = CInt(DateTime.Now.Ticks Mod Integer.MaxValue)
            End If

            ' the seeds of the trajectories, drawn in order from one generator seeded with the run's seed
            Dim generatore As New Random(seme)
            Dim semi(zone.Count - 1) As Integer
            For i As Integer = 0 To zone.Count - 1
                semi(i) = generatore.Next()
            Next
            Dim traiettorie(zone.Count - 1) As DatiTraiettoria
            Dim errori(zone.Count - 1) As String
            Dim calcola = Sub(i As Integer)
                              Dim sm As New SimulazioneMasso(md, geo, zone(i), numeri(i), semi(i))
                              Try
                                  traiettorie(i) = sm.Esegui()
                              Catch ex As Exception
                                  traiettorie(i) = sm.TerminaPerErrore()
                                  errori(i) = String.Format("Traiettoria {0}: {1}", i + 1, ex.Message)
                              End Try
                          End Sub
            If md.OpzioniDiCalcolo.CalcoloParallelo Then
                Parallel.For(0, zone.Count, calcola)
            Else
                For i As Integer = 0 To zone.Count - 1
                    calcola(i)
                Next
            End If

            If ascoltatore IsNot Nothing Then
                For Each e As String In errori
                    If e IsNot Nothing Then ascoltatore.Errore(e, OmniaIS.Err.LivelloErrore.Normale)
                Next
            End If
            Return New DatiAnalisi(md, geo, traiettorie)
        End Function

        ''' <summary>Translational energy (J) of a mass m (kg) at velocity v (cm/s).</summary>
        Friend Shared Function EnergiaCinetica(m As Double, v As G2dVettore) As Double
            Return 0.5 * m * (v.u * v.u + v.v * v.v) / 10000.0
        End Function

        ''' <summary>Rotational energy (J) of a moment of inertia j (kg·cm²) at ω (rad/s).</summary>
        Friend Shared Function EnergiaRotazione(j As Double, omega As Double) As Double
            Return 0.5 * j * omega * omega / 10000.0
        End Function

        ''' <summary>Halves [ta, tb] 60 times, keeping ta where prima is True and tb where it is False.</summary>
        Private Shared Sub Dimezza(ByRef ta As Double, ByRef tb As Double, prima As Func(Of Double, Boolean))
            For i As Integer = 1 To 60
                Dim tm As Double = 0.5 * (ta + tb)
                If prima(tm) Then ta = tm Else tb = tm
            Next
        End Sub

#Region "Numeri casuali"

        ''' <summary>Uniform and normal samples from one generator (one per trajectory).</summary>
        Friend NotInheritable Class Casuale
            Private ReadOnly m_rnd As Random

            Public Sub New(seme As Integer)
                m_rnd = New Random(seme)
            End Sub

            ''' <summary>Uniform in [a, b).</summary>
            Public Function Uniforme(a As Double, b As Double) As Double
                Return a + (b - a) * m_rnd.NextDouble()
            End Function

            ''' <summary>Normal sample (Box-Muller).</summary>
            Public Function Normale(media As Double, dev As Double) As Double
                Dim u1 As Double = 1.0 - m_rnd.NextDouble()
                Dim u2 As Double = m_rnd.NextDouble()
                Return media + dev * Math.Sqrt(-2.0 * Math.Log(u1)) * Math.Cos(2.0 * Math.PI * u2)
            End Function

            ''' <summary>Normal sample kept inside [lo, hi]: drawn again up to 50 times, then clamped.</summary>
            Public Function NormaleTroncata(media As Double, dev As Double, lo As Double, hi As Double) As Double
                If dev <= 0.0 Then Return Math.Max(lo, Math.Min(hi, media))
                For i As Integer = 1 To 50
                    Dim x As Double = Normale(media, dev)
                    If x >= lo AndAlso x <= hi Then Return x
                Next
                Return Math.Max(lo, Math.Min(hi, media))
            End Function
        End Class

#End Region

#Region "Legge del moto"

        ''' <summary>
        ''' Closed-form motion from a start state: constant acceleration A with linear drag rates Kx, Ky
        ''' (1/s) per axis. Per axis: v(τ) = v0·e^(-kτ) + a·φ1, x(τ) = x0 + v0·φ1 + a·φ2, with
        ''' φ1 = (1 - e^(-kτ))/k and φ2 = (τ - φ1)/k (τ and τ²/2 when k = 0). Free flight has A = (0, -Gn)
        ''' and no drag; contact motion has A and V0 along the segment and Kx = Ky.
        ''' </summary>
        Friend Class Tratto
            Public P0 As G2dPunto
            Public V0 As G2dVettore
            Public A As G2dVettore
            Public Kx As Double
            Public Ky As Double
            ''' <summary>Segment of the contact motion, -1 in flight.</summary>
            Public Segmento As Integer = -1
            Public Omega0 As Double
            ''' <summary>ω follows the speed along DirSegmento (rolling): ω = v·DirSegmento / Raggio.</summary>
            Public Rotola As Boolean
            Public DirSegmento As G2dVettore
            Public Raggio As Double

            Private Shared Sub Fattori(k As Double, tau As Double, ByRef ek As Double, ByRef f1 As Double, ByRef f2 As Double)
                Dim x As Double = k * tau
                If x < 0.001 Then
                    ek = 1.0 - x + x * x / 2.0
                    f1 = tau * (1.0 - x / 2.0 + x * x / 6.0)
                    f2 = tau * tau * (0.5 - x / 6.0 + x * x / 24.0)
                Else
                    ek = Math.Exp(-x)
                    f1 = (1.0 - ek) / k
                    f2 = (tau - f1) / k
                End If
            End Sub

            Public Function Posizione(tau As Double) As G2dPunto
                Dim ek, f1, f2 As Double
                Fattori(Kx, tau, ek, f1, f2)
                Dim x As Double = P0.x + V0.u * f1 + A.u * f2
                Fattori(Ky, tau, ek, f1, f2)
                Dim y As Double = P0.y + V0.v * f1 + A.v * f2
                Return New G2dPunto(x, y)
            End Function

            Public Function Velocita(tau As Double) As G2dVettore
                Dim ek, f1, f2 As Double
                Fattori(Kx, tau, ek, f1, f2)
                Dim u As Double = V0.u * ek + A.u * f1
                Fattori(Ky, tau, ek, f1, f2)
                Dim v As Double = V0.v * ek + A.v * f1
                Return New G2dVettore(u, v)
            End Function

            Public Function Omega(tau As Double) As Double
                If Not Rotola Then Return Omega0
                Dim v As G2dVettore = Velocita(tau)
                Return (v.u * DirSegmento.u + v.v * DirSegmento.v) / Raggio
            End Function

            ''' <summary>
            ''' First τ in (tauMin, tauMax] at which the motion crosses one of the lines (inside its extent
            ''' and in its allowed direction); +∞ if none. iLinea receives the index of that line.
            ''' </summary>
            Public Function PrimoIncrocio(linee As List(Of Linea), tauMin As Double, tauMax As Double, ByRef iLinea As Integer) As Double
                iLinea = -1
                If tauMax <= tauMin Then Return Double.PositiveInfinity
                If Kx = 0.0 AndAlso Ky = 0.0 Then
                    Dim best As Double = Double.PositiveInfinity
                    For i As Integer = 0 To linee.Count - 1
                        Dim t As Double = IncrocioParabola(linee(i), tauMin, Math.Min(tauMax, best))
                        If t < best Then best = t : iLinea = i
                    Next
                    Return best
                End If
                Return IncrocioACampioni(linee, tauMin, tauMax, iLinea)
            End Function

            ''' <summary>Without drag g(τ) = n·(p(τ) - P) is a quadratic: its roots are exact.</summary>
            Private Function IncrocioParabola(l As Linea, tauMin As Double, tauMax As Double) As Double
                Dim c0 As Double = l.N.u * (P0.x - l.P.x) + l.N.v * (P0.y - l.P.y)
                Dim c1 As Double = l.N.u * V0.u + l.N.v * V0.v
                Dim c2 As Double = 0.5 * (l.N.u * A.u + l.N.v * A.v)
                Dim r(1) As Double
                Dim nr As Integer = 0
                If Math.Abs(c2) < 0.000000000001 Then
                    If c1 <> 0.0 Then r(0) = -c0 / c1 : nr = 1
                Else
                    Dim disc As Double = c1 * c1 - 4.0 * c2 * c0
                    If disc < 0.0 Then Return Double.PositiveInfinity
                    Dim q As Double = -0.5 * (c1 + If(c1 >= 0.0, 1.0, -1.0) * Math.Sqrt(disc))
                    r(0) = q / c2 : nr = 1
                    If q <> 0.0 Then r(1) = c0 / q : nr = 2
                    If nr = 2 AndAlso r(1) < r(0) Then
                        Dim s As Double = r(0) : r(0) = r(1) : r(1) = s
                    End If
                End If
                For i As Integer = 0 To nr - 1
                    Dim t As Double = r(i)
                    If t <= tauMin OrElse t > tauMax Then Continue For
                    Dim derivata As Double = c1 + 2.0 * c2 * t
                    If derivata = 0.0 OrElse (l.SoloVersoNegativo AndAlso derivata > 0.0) Then Continue For
                    If l.Contiene(Posizione(t)) Then Return t
                Next
                Return Double.PositiveInfinity
            End Function

            ''' <summary>With drag: steps of at most 5 cm (and 0.02 s), a change of side is then bisected.</summary>
            Private Function IncrocioACampioni(linee As List(Of Linea), tauMin As Double, tauMax As Double, ByRef iLinea As Integer) As Double
                Dim ga(linee.Count - 1) As Double
                Dim pa As G2dPunto = Posizione(tauMin)
                For i As Integer = 0 To linee.Count - 1
                    ga(i) = linee(i).Distanza(pa)
                Next
                Dim ta As Double = tauMin
                Do While ta < tauMax
                    Dim vel As Double = Velocita(ta).Modulo
                    Dim dt As Double = Math.Min(0.02, Math.Max(0.0001, 5.0 / Math.Max(vel, 0.000001)))
                    Dim tb As Double = Math.Min(tauMax, ta + dt)
                    Dim pb As G2dPunto = Posizione(tb)
                    Dim best As Double = Double.PositiveInfinity
                    For i As Integer = 0 To linee.Count - 1
                        Dim l As Linea = linee(i)
                        Dim gb As Double = l.Distanza(pb)
                        Dim attraversa As Boolean = (ga(i) > 0.0 AndAlso gb <= 0.0) OrElse
                            (Not l.SoloVersoNegativo AndAlso ga(i) < 0.0 AndAlso gb >= 0.0)
                        If attraversa Then
                            Dim t As Double = Bisezione(l, ta, tb, ga(i))
                            If t < best AndAlso l.Contiene(Posizione(t)) Then best = t : iLinea = i
                        End If
                        ga(i) = gb
                    Next
                    If best < Double.PositiveInfinity Then Return best
                    ta = tb
                Loop
                iLinea = -1
                Return Double.PositiveInfinity
            End Function

            ''' <summary>The crossing of l in [ta, tb], where the side at ta is the sign of ga.</summary>
            Private Function Bisezione(l As Linea, ta As Double, tb As Double, ga As Double) As Double
                Dimezza(ta, tb, Function(tm)
                                    Dim gm As Double = l.Distanza(Posizione(tm))
                                    Return (gm > 0.0) = (ga > 0.0) AndAlso gm <> 0.0
                                End Function)
                Return tb
            End Function

            ''' <summary>Time in [0, durata] at which x(τ) = x (x(τ) is monotone inside a span).</summary>
            Public Function TempoPerX(x As Double, durata As Double) As Double
                If Kx = 0.0 AndAlso A.u = 0.0 Then
                    If V0.u = 0.0 Then Return 0.0
                    Return Math.Max(0.0, Math.Min(durata, (x - P0.x) / V0.u))
                End If
                Dim ta As Double = 0.0, tb As Double = durata
                Dim crescente As Boolean = Posizione(durata).x >= P0.x
                Dimezza(ta, tb, Function(tm) (Posizione(tm).x < x) = crescente)
                Return 0.5 * (ta + tb)
            End Function

        End Class

        Friend Enum TipoLinea
            Terreno
            Barriera
            SopraBarriera
            Limite
            Foresta
        End Enum

        ''' <summary>A straight line P + s·D (D unit) with extent [SMin, SMax] and unit normal N (positive side).</summary>
        Friend Class Linea
            Public P As G2dPunto
            Public D As G2dVettore
            Public N As G2dVettore
            Public SMin As Double
            Public SMax As Double
            ''' <summary>Only crossings from the positive to the negative side count.</summary>
            Public SoloVersoNegativo As Boolean
            Public Tipo As TipoLinea
            Public Indice As Integer

            Public Sub New(p As G2dPunto, d As G2dVettore, sMin As Double, sMax As Double, soloVersoNegativo As Boolean, tipo As TipoLinea, indice As Integer)
                Me.P = p
                Me.D = d
                Me.N = New G2dVettore(-d.v, d.u)
                Me.SMin = sMin
                Me.SMax = sMax
                Me.SoloVersoNegativo = soloVersoNegativo
                Me.Tipo = tipo
                Me.Indice = indice
            End Sub

            Public Function Distanza(q As G2dPunto) As Double
                Return N.u * (q.x - P.x) + N.v * (q.y - P.y)
            End Function

            Public Function Ascissa(q As G2dPunto) As Double
                Return D.u * (q.x - P.x) + D.v * (q.y - P.y)
            End Function

            Public Function Contiene(q As G2dPunto) As Boolean
                Dim s As Double = Ascissa(q)
                Return s >= SMin AndAlso s <= SMax
            End Function
        End Class

#End Region

#Region "Geometria"

        ''' <summary>
        ''' The profile and the barriers prepared for the calculation. Segment j goes from A(j) to B(j),
        ''' with unit direction E(j) and unit normal N(j) on the air side.
        ''' </summary>
        Friend Class Geometria
            Public ReadOnly NumSegmenti As Integer
            Public ReadOnly A() As G2dPunto
            Public ReadOnly B() As G2dPunto
            Public ReadOnly E() As G2dVettore
            Public ReadOnly N() As G2dVettore
            Public ReadOnly L() As Double
            Public ReadOnly Terreno() As Integer
            Public ReadOnly Foresta() As Integer
            Public ReadOnly Xmin As Double
            Public ReadOnly Xmax As Double
            Public ReadOnly Zmin As Double
            ''' <summary>Base, unit direction (base to top) and height of each barrier.</summary>
            Public ReadOnly BarBase() As G2dPunto
            Public ReadOnly BarDir() As G2dVettore
            Public ReadOnly BarAltezza() As Double
            ''' <summary>Lines met in flight: profile, barriers, lateral limits and a floor below the profile.</summary>
            Public ReadOnly LineeVolo As New List(Of Linea)
            ''' <summary>Lines met in contact motion: the barriers (below their top).</summary>
            Public ReadOnly LineeBarriere As New List(Of Linea)

            Public Sub New(md As GeoCadutaMassi2D)
                Dim pr As DatiProfilo = md.Profilo
                If pr.NumeroVertici < 2 Then Throw New ArgumentException("Il profilo deve avere almeno 2 vertici.")
                NumSegmenti = pr.NumeroVertici - 1
                ReDim A(NumSegmenti - 1), B(NumSegmenti - 1), E(NumSegmenti - 1), N(NumSegmenti - 1), L(NumSegmenti - 1)
                ReDim Terreno(NumSegmenti - 1), Foresta(NumSegmenti - 1)
                ' the air side is on the left of a profile drawn left to right
                Dim verso As Double = If(pr.Vertice(NumSegmenti).x >= pr.Vertice(0).x, 1.0, -1.0)
                Xmin = Double.MaxValue : Xmax = Double.MinValue : Zmin = Double.MaxValue
                For j As Integer = 0 To NumSegmenti - 1
                    A(j) = pr.Vertice(j)
                    B(j) = pr.Vertice(j + 1)
                    L(j) = G2d.DistanzaPuntoPunto(A(j), B(j))
                    If L(j) <= 0.000001 Then Throw New ArgumentException(String.Format("Il segmento {0} del profilo ha lunghezza nulla.", j + 1))
                    E(j) = New G2dVettore((B(j).x - A(j).x) / L(j), (B(j).y - A(j).y) / L(j))
                    N(j) = New G2dVettore(-verso * E(j).v, verso * E(j).u)
                    Terreno(j) = pr.Terreno(j)
                    If Terreno(j) < 0 OrElse Terreno(j) >= md.NumeroTerreni Then
                        Throw New ArgumentException(String.Format("Il segmento {0} del profilo non ha un tipo di terreno valido.", j + 1))
                    End If
                    Foresta(j) = pr.Foresta(j)
                    If Foresta(j) >= md.NumeroForeste Then Foresta(j) = -1
                    LineeVolo.Add(New Linea(A(j), E(j), 0.0, L(j), True, TipoLinea.Terreno, j))
                    LineeVolo(j).N = N(j)
                Next
                For i As Integer = 0 To pr.NumeroVertici - 1
                    Xmin = Math.Min(Xmin, pr.Vertice(i).x)
                    Xmax = Math.Max(Xmax, pr.Vertice(i).x)
                    Zmin = Math.Min(Zmin, pr.Vertice(i).y)
                Next
                Dim inf As Double = Double.PositiveInfinity
                Dim lim As New Linea(New G2dPunto(Xmin, 0.0), New G2dVettore(0.0, -1.0), -inf, inf, True, TipoLinea.Limite, 0)
                LineeVolo.Add(lim)
                lim = New Linea(New G2dPunto(Xmax, 0.0), New G2dVettore(0.0, 1.0), -inf, inf, True, TipoLinea.Limite, 1)
                LineeVolo.Add(lim)
                ' a floor 1 cm below the lowest vertex catches a block that got below the profile
                lim = New Linea(New G2dPunto(0.0, Zmin - 1.0), New G2dVettore(1.0, 0.0), -inf, inf, True, TipoLinea.Limite, 2)
                LineeVolo.Add(lim)

                Dim nb As Integer = md.NumeroBarriere
                ReDim BarBase(nb - 1), BarDir(nb - 1), BarAltezza(nb - 1)
                For b As Integer = 0 To nb - 1
                    Dim br As DatiBarriera = md.Barriera(b)
                    BarBase(b) = br.Punto0
                    BarAltezza(b) = br.Altezza
                    If BarAltezza(b) <= 0.000001 Then Continue For
                    BarDir(b) = New G2dVettore((br.Punto1.x - br.Punto0.x) / BarAltezza(b), (br.Punto1.y - br.Punto0.y) / BarAltezza(b))
                    ' the barrier stands on the profile: its line reaches down to the ground below the base
                    Dim iseg As Integer
                    Dim z As Double = QuotaSotto(br.Punto0.x, br.Punto0.y, iseg)
                    Dim sotto As Double = 1.0
                    If iseg >= 0 AndAlso BarDir(b).v > 0.1 AndAlso br.Punto0.y > z Then sotto += (br.Punto0.y - z) / BarDir(b).v
                    Dim lb As New Linea(br.Punto0, BarDir(b), -sotto, BarAltezza(b), False, TipoLinea.Barriera, b)
                    Dim ls As New Linea(br.Punto0, BarDir(b), BarAltezza(b), inf, False, TipoLinea.SopraBarriera, b)
                    LineeVolo.Add(lb) : LineeVolo.Add(ls)
                    LineeBarriere.Add(lb)
                Next
            End Sub

            ''' <summary>
            ''' Height of the ground below (x, y): the highest segment under the point, or the lowest one
            ''' when the point is below them all. iseg = -1 (and NaN) when no segment spans x.
            ''' </summary>
            Public Function QuotaSotto(x As Double, y As Double, ByRef iseg As Integer) As Double
                Const tol As Double = 0.000001
                iseg = -1
                Dim zSotto As Double = Double.NegativeInfinity, jSotto As Integer = -1
                Dim zMin As Double = Double.PositiveInfinity, jMin As Integer = -1
                For j As Integer = 0 To NumSegmenti - 1
                    Dim x0 As Double = Math.Min(A(j).x, B(j).x), x1 As Double = Math.Max(A(j).x, B(j).x)
                    If x < x0 - tol OrElse x > x1 + tol OrElse x1 - x0 <= tol Then Continue For
                    Dim z As Double = A(j).y + (x - A(j).x) * (B(j).y - A(j).y) / (B(j).x - A(j).x)
                    If z <= y + 0.001 AndAlso z > zSotto Then zSotto = z : jSotto = j
                    If z < zMin Then zMin = z : jMin = j
                Next
                If jSotto >= 0 Then iseg = jSotto : Return zSotto
                If jMin >= 0 Then iseg = jMin : Return zMin
                Return Double.NaN
            End Function

            ''' <summary>The segment of QuotaSotto for p (-1 if none).</summary>
            Public Function SegmentoSotto(p As G2dPunto) As Integer
                Dim j As Integer
                QuotaSotto(p.x, p.y, j)
                Return j
            End Function
        End Class

#End Region

#Region "Una traiettoria"

        ''' <summary>Soil parameters in force at an event.</summary>
        Friend Structure ParametriTerreno
            Public Rn As Double
            Public Rt As Double
            Public Delta As Double
            Public Mu As Double
            Public Sr As Double
        End Structure

        ''' <summary>
        ''' The motion of one block, event by event: release, free or slowed flight, impacts on the
        ''' profile and on barriers, contact motion along segments, until a stop.
        ''' </summary>
        Friend Class SimulazioneMasso
            Private Const TauMin As Double = 0.000000001
            Private Const TolSuolo As Double = 0.001

            Private ReadOnly m_md As GeoCadutaMassi2D
            Private ReadOnly m_op As OpzioniCalcolo
            Private ReadOnly m_geo As Geometria
            Private ReadOnly m_rnd As Casuale
            Private ReadOnly m_tr As New DatiTraiettoria
            Private ReadOnly m_zona As Integer

            ' the block
            Private m_d, m_r, m_m, m_j, m_gn As Double
            Private m_p0 As G2dPunto
            Private m_v0 As G2dVettore
            Private m_vStop As Double
            Private m_motivoStop As TipoArresto
            ' soil values sampled once per block (scatter Attivo)
            Private m_rn(), m_rt(), m_de(), m_mu() As Double
            ' forest values of this block: band height, raw coefficients, drag rates (1/s)
            Private m_hy(), m_mux(), m_muy(), m_kx(), m_ky() As Double
            Private ReadOnly m_lineeVolo As New List(Of Linea)

            ' current state (at the last event)
            Private m_t As Double
            Private m_tratto As Tratto
            Private m_moto As TipoMoto
            Private m_chiave As Integer
            Private m_seg As Integer
            Private m_verso As Integer
            ' in contact motion: a block at rest on m_seg stays there
            Private m_stabile As Boolean
            Private m_finito As Boolean
            ' last contact with the ground (impact or take-off)
            Private m_haPrec As Boolean
            Private m_tPrec As Double
            Private m_pPrec As G2dPunto

            Public Sub New(md As GeoCadutaMassi2D, geo As Geometria, zona As Integer, numero As Integer, seme As Integer)
                m_md = md
                m_op = md.OpzioniDiCalcolo
                m_geo = geo
                m_zona = zona
                m_rnd = New Casuale(seme)
                m_gn = m_op.Gn
                PreparaMasso(numero)
                PreparaTerreni()
                PreparaForeste()
            End Sub

            Private Function Energia(v As G2dVettore) As Double
                Return EnergiaCinetica(m_m, v)
            End Function

            Private Function EnergiaRot(omega As Double) As Double
                Return EnergiaRotazione(m_j, omega)
            End Function

#Region "Preparazione"

            Private Sub PreparaMasso(numero As Integer)
                Dim zd As DatiPuntoDisgaggio = m_md.PuntoDisgaggio(m_zona)
                Dim ms As DatiMasso = zd.Masso
                ' origin: evenly spaced on a line without scatter, uniform with it
                Dim f As Double = 0.0
                If zd.Tipo = TipoOrigine.Areale Then
                    If m_op.ScartoOrigineMassi = TipoScarto.Disattivo Then
                        f = (numero + 0.5) / Math.Max(1, zd.NumeroMassi)
                    Else
                        f = m_rnd.Uniforme(0.0, 1.0)
                    End If
                End If
                m_p0 = G2d.PuntoMedio(zd.Punto0, If(zd.Tipo = TipoOrigine.Areale, zd.Punto1, zd.Punto0), f)
                If ms.Diametro <= 0.0 Then Throw New ArgumentException(String.Format("Il diametro dei massi della zona {0} deve essere positivo.", m_zona + 1))
                If ms.Densita <= 0.0 Then Throw New ArgumentException(String.Format("La densità dei massi della zona {0} deve essere positiva.", m_zona + 1))
                m_d = ms.Diametro
                If m_op.ScartoDiametroMassi <> TipoScarto.Disattivo Then
                    m_d = m_rnd.NormaleTroncata(ms.Diametro, ms.DevDiametro, ms.Diametro * 0.01, Double.MaxValue)
                End If
                m_v0 = ms.Velocita
                If m_op.ScartoVelocitaMassi <> TipoScarto.Disattivo Then
                    m_v0 = New G2dVettore(m_rnd.Normale(ms.Velocita.u, ms.DevVelocita.u), m_rnd.Normale(ms.Velocita.v, ms.DevVelocita.v))
                End If
                m_r = m_d / 2.0
                m_m = ms.Densita * Math.PI * m_d * m_d * m_d / 6.0
                m_j = m_m * m_d * m_d / 10.0

                Dim masso As New DatiMasso
                masso.Diametro = m_d
                masso.DevDiametro = ms.DevDiametro
                masso.Densita = ms.Densita
                masso.Velocita = m_v0
                masso.DevVelocita = ms.DevVelocita
                masso.Massa = m_m
                masso.MomJ = m_j
                masso.IndiceOrigine = m_zona
                m_tr.Masso = masso

                ' stop speed: the larger of the speed threshold and the speed of the energy threshold
                Dim vE As Double = Math.Sqrt(2.0 * Math.Max(0.0, m_op.EnergiaArresto) * 10000.0 / m_m)
                m_vStop = Math.Max(Math.Max(0.0, m_op.VelocitaArresto), vE)
                m_motivoStop = If(m_op.VelocitaArresto >= vE, TipoArresto.VelocitaMinima, TipoArresto.EnergiaMinima)
            End Sub

            Private Sub PreparaTerreni()
                Dim n As Integer = m_md.NumeroTerreni
                ReDim m_rn(n - 1), m_rt(n - 1), m_de(n - 1), m_mu(n - 1)
                For k As Integer = 0 To n - 1
                    Dim t As DatiTerreno = m_md.TipoTerreno(k)
                    m_rn(k) = Campiona(t.Rn, t.DevRn, m_op.ScartoRnTerreno <> TipoScarto.Disattivo, 0.0, 1.0)
                    m_rt(k) = Campiona(t.Rt, t.DevRt, m_op.ScartoRtTerreno <> TipoScarto.Disattivo, 0.0, 1.0)
                    m_de(k) = Campiona(t.Delta, t.DevDelta, m_op.ScartoDeltaTerreno <> TipoScarto.Disattivo, 0.0, 89.9)
                    m_mu(k) = Campiona(t.Mu, t.DevMu, m_op.ScartoDeltaTerreno <> TipoScarto.Disattivo, 0.0, Double.MaxValue)
                Next
            End Sub

            ''' <summary>Forest values are drawn once per block when any scatter is on; drag c = 1000·Mu kg/s.</summary>
            Private Sub PreparaForeste()
                Dim n As Integer = m_md.NumeroForeste
                ReDim m_hy(n - 1), m_mux(n - 1), m_muy(n - 1), m_kx(n - 1), m_ky(n - 1)
                Dim scarto As Boolean = m_op.ScartoOrigineMassi <> TipoScarto.Disattivo OrElse m_op.ScartoDiametroMassi <> TipoScarto.Disattivo OrElse
                    m_op.ScartoVelocitaMassi <> TipoScarto.Disattivo OrElse m_op.ScartoRnTerreno <> TipoScarto.Disattivo OrElse
                    m_op.ScartoRtTerreno <> TipoScarto.Disattivo OrElse m_op.ScartoDeltaTerreno <> TipoScarto.Disattivo
                For f As Integer = 0 To n - 1
                    Dim fo As DatiForesta = m_md.TipoForesta(f)
                    m_hy(f) = Campiona(fo.Hy, fo.DevHy, scarto, 0.0, Double.MaxValue)
                    m_mux(f) = Campiona(fo.Mux, fo.DevMux, scarto, 0.0, Double.MaxValue)
                    m_muy(f) = Campiona(fo.Muy, fo.DevMuy, scarto, 0.0, Double.MaxValue)
                    m_kx(f) = 1000.0 * m_mux(f) / m_m
                    m_ky(f) = 1000.0 * m_muy(f) / m_m
                Next
                ' the forest bands: top line over each wooded segment, vertical lines where the band changes
                m_lineeVolo.AddRange(m_geo.LineeVolo)
                For j As Integer = 0 To m_geo.NumSegmenti - 1
                    Dim hy As Double = AltezzaBanda(j)
                    If hy > 0.0 AndAlso Math.Abs(m_geo.E(j).u) > 0.000001 Then
                        Dim l As New Linea(m_geo.A(j).Traslato(0.0, hy), m_geo.E(j), 0.0, m_geo.L(j), False, TipoLinea.Foresta, j)
                        m_lineeVolo.Add(l)
                    End If
                Next
                For j As Integer = 1 To m_geo.NumSegmenti - 1
                    If ChiaveSegmento(j - 1) <> ChiaveSegmento(j) Then
                        Dim h As Double = Math.Max(AltezzaBanda(j - 1), AltezzaBanda(j))
                        m_lineeVolo.Add(New Linea(m_geo.A(j), New G2dVettore(0.0, 1.0), 0.0, h, False, TipoLinea.Foresta, j))
                    End If
                Next
            End Sub

            Private Function Campiona(media As Double, dev As Double, attivo As Boolean, lo As Double, hi As Double) As Double
                If Not attivo Then Return Math.Max(lo, Math.Min(hi, media))
                Return m_rnd.NormaleTroncata(media, dev, lo, hi)
            End Function

            ''' <summary>Soil values at an event; with Deviazione they are drawn again when campiona is True.</summary>
            Private Function Parametri(k As Integer, campiona As Boolean) As ParametriTerreno
                Dim p As New ParametriTerreno
                If k < 0 OrElse k >= m_md.NumeroTerreni Then Return p
                Dim t As DatiTerreno = m_md.TipoTerreno(k)
                p.Rn = m_rn(k) : p.Rt = m_rt(k) : p.Delta = m_de(k) : p.Mu = m_mu(k) : p.Sr = Math.Max(0.0, t.Sr)
                If campiona Then
                    If m_op.ScartoRnTerreno = TipoScarto.Deviazione Then p.Rn = m_rnd.NormaleTroncata(t.Rn, t.DevRn, 0.0, 1.0)
                    If m_op.ScartoRtTerreno = TipoScarto.Deviazione Then p.Rt = m_rnd.NormaleTroncata(t.Rt, t.DevRt, 0.0, 1.0)
                    If m_op.ScartoDeltaTerreno = TipoScarto.Deviazione Then
                        p.Delta = m_rnd.NormaleTroncata(t.Delta, t.DevDelta, 0.0, 89.9)
                        p.Mu = m_rnd.NormaleTroncata(t.Mu, t.DevMu, 0.0, Double.MaxValue)
                    End If
                End If
                Return p
            End Function

            Private Function AltezzaBanda(j As Integer) As Double
                Dim f As Integer = m_geo.Foresta(j)
                If f < 0 Then Return 0.0
                Return m_hy(f)
            End Function

            ''' <summary>The forest of segment j if it has a band, otherwise -1.</summary>
            Private Function ChiaveSegmento(j As Integer) As Integer
                If AltezzaBanda(j) > 0.0 Then Return m_geo.Foresta(j)
                Return -1
            End Function

            ''' <summary>The forest band the block is in, just ahead of p along v (-1 outside any band); j receives the segment there.</summary>
            Private Function ChiaveForesta(p As G2dPunto, v As G2dVettore, Optional ByRef j As Integer = -1) As Integer
                Dim m As Double = v.Modulo
                Dim q As G2dPunto = If(m > 0.0, p.Traslato(0.0001 * v.u / m, 0.0001 * v.v / m), p.Traslato(0.0, -0.0001))
                Dim z As Double = m_geo.QuotaSotto(q.x, q.y, j)
                If j < 0 Then Return -1
                Dim h As Double = q.y - z
                If h < -TolSuolo OrElse h >= AltezzaBanda(j) Then Return -1
                Return ChiaveSegmento(j)
            End Function

#End Region

#Region "Eventi"

            Private Function NuovoEvento(tipo As TipoEvento, indice As Integer, p As G2dPunto, t As Double, vPrima As G2dVettore) As DatiEvento
                Dim ev As New DatiEvento
                ev.Tipo = tipo
                ev.IndiceA = indice
                ev.Punto = p
                ev.Tempo = t
                ev.Velocita0 = vPrima
                ev.EnergiaTr0 = Energia(vPrima)
                Return ev
            End Function

            Private Sub ImpostaParametri(ev As DatiEvento, pt As ParametriTerreno, chiave As Integer)
                ev.ParamRn = pt.Rn
                ev.ParamRt = pt.Rt
                ev.ParamDelta1 = pt.Delta
                ev.ParamMu1 = pt.Mu
                ev.ParamSr = pt.Sr
                If chiave >= 0 Then
                    ev.ParamCvX = m_mux(chiave)
                    ev.ParamCvY = m_muy(chiave)
                End If
            End Sub

            Private Sub Aggiungi(ev As DatiEvento, tr As Tratto, moto As TipoMoto)
                ev.Moto1 = moto
                ev.Tratto = tr
                If tr Is Nothing Then
                    ev.Velocita1 = New G2dVettore(0.0, 0.0)
                Else
                    ev.Velocita1 = tr.V0
                End If
                ev.EnergiaTr1 = Energia(ev.Velocita1)
                m_tr.AggiungiEvento(ev)
                m_t = ev.Tempo
                m_tratto = tr
                m_moto = moto
            End Sub

            ''' <summary>The block stops at this event.</summary>
            Private Sub Arresta(ev As DatiEvento, motivo As TipoArresto)
                Aggiungi(ev, Nothing, TipoMoto.Fermo)
                m_tr.Arresto = motivo
                Select Case motivo
                    Case TipoArresto.Errore
                        m_tr.Attiva = Not m_op.DisattivaTrPerErrore
                    Case TipoArresto.LimiteInferiore
                        m_tr.Attiva = Not m_op.DisattivaTrPerLimitiInf
                    Case TipoArresto.LimiteLaterale
                        m_tr.Attiva = Not m_op.DisattivaTrPerLimitiLat
                    Case Else
                        m_tr.Attiva = True
                End Select
                m_finito = True
            End Sub

            ''' <summary>Stops the current motion τ after the last event (limits).</summary>
            Private Sub Termina(motivo As TipoArresto, tau As Double, indice As Integer)
                Dim p As G2dPunto = m_tratto.Posizione(tau)
                Dim ev As DatiEvento = NuovoEvento(TipoEvento.Fine, indice, p, m_t + tau, m_tratto.Velocita(tau))
                ImpostaParametri(ev, Parametri(TerrenoSotto(p), False), -1)
                Arresta(ev, motivo)
            End Sub

            ''' <summary>After an exception: the trajectory so far, ended by an error event.</summary>
            Public Function TerminaPerErrore() As DatiTraiettoria
                If Not m_finito Then
                    If m_tr.NumeroEventi = 0 Then
                        Arresta(NuovoEvento(TipoEvento.Distacco, m_zona, m_p0, 0.0, m_v0), TipoArresto.Errore)
                    Else
                        Dim ult As DatiEvento = m_tr.Evento(m_tr.NumeroEventi - 1)
                        Arresta(NuovoEvento(TipoEvento.Fine, -1, ult.Punto, ult.Tempo, ult.Velocita1), TipoArresto.Errore)
                    End If
                End If
                Return m_tr
            End Function

            Private Function TerrenoSotto(p As G2dPunto) As Integer
                Dim j As Integer = m_geo.SegmentoSotto(p)
                If j < 0 Then Return -1
                Return m_geo.Terreno(j)
            End Function

#End Region

#Region "Inizio di un moto"

            ''' <summary>Flight from p with velocity v: free, or slowed inside a forest band.</summary>
            Private Sub IniziaVolo(ev As DatiEvento, p As G2dPunto, v As G2dVettore, omega As Double)
                m_chiave = ChiaveForesta(p, v)
                Dim tr As New Tratto
                tr.P0 = p
                tr.V0 = v
                tr.A = New G2dVettore(0.0, -m_gn)
                tr.Omega0 = omega
                tr.Raggio = m_r
                If m_chiave >= 0 Then
                    tr.Kx = m_kx(m_chiave)
                    tr.Ky = m_ky(m_chiave)
                    ev.ParamCvX = m_mux(m_chiave)
                    ev.ParamCvY = m_muy(m_chiave)
                Else
                    ev.ParamCvX = 0.0
                    ev.ParamCvY = 0.0
                End If
                Aggiungi(ev, tr, If(m_chiave >= 0, TipoMoto.VoloRallentato, TipoMoto.VoloLibero))
            End Sub

            ''' <summary>
            ''' Contact motion on segment j from p, with speed w along σ·E(j). The block rests if it is
            ''' slower than the stop speed where it cannot slide (or roll) by itself.
            ''' </summary>
            Private Sub IniziaContatto(ev As DatiEvento, j As Integer, p As G2dPunto, w As Double, verso As Integer, omega As Double)
                Dim e As G2dVettore = m_geo.E(j), n As G2dVettore = m_geo.N(j)
                If n.v <= 0.01 Then
                    ' a vertical or overhanging face does not carry the block
                    IniziaVolo(ev, p, New G2dVettore(verso * w * e.u, verso * w * e.v), omega)
                    Return
                End If
                ' on the segment
                Dim s As Double = Math.Max(0.0, Math.Min(m_geo.L(j), (p.x - m_geo.A(j).x) * e.u + (p.y - m_geo.A(j).y) * e.v))
                p = New G2dPunto(m_geo.A(j).x + s * e.u, m_geo.A(j).y + s * e.v)
                ev.Punto = p

                Dim pt As ParametriTerreno = Parametri(m_geo.Terreno(j), True)
                Dim chiave As Integer = ChiaveSegmento(j)
                ImpostaParametri(ev, pt, chiave)
                Dim rotolamento As Boolean = m_op.ModelloRotoScivolamento = TipoRotoScivolamento.Rotolamento
                ' gravity along E(j) and the resistance of the ground
                Dim ag As Double = -m_gn * e.v
                Dim res As Double
                If rotolamento Then
                    res = m_gn * n.v * pt.Mu
                Else
                    res = m_gn * n.v * Math.Tan(pt.Delta * Math.PI / 180.0)
                End If
                Dim k As Double = 0.0
                If chiave >= 0 Then k = m_kx(chiave) * e.u * e.u + m_ky(chiave) * e.v * e.v
                ' stable: from rest the block does not move, or (in a forest) never gets faster than the stop speed
                Dim aGiu As Double = Math.Abs(ag) - res
                If rotolamento Then aGiu *= 5.0 / 7.0
                Dim stabile As Boolean = aGiu <= 0.0 OrElse (k > 0.0 AndAlso aGiu / k < m_vStop)
                If w <= 0.0 Then
                    If stabile Then Arresta(ev, m_motivoStop) : Return
                    verso = If(ag > 0.0, 1, -1)
                    w = 0.0
                ElseIf w < m_vStop AndAlso stabile Then
                    Arresta(ev, m_motivoStop)
                    Return
                End If
                Dim a As Double = verso * ag - res
                ' a spinning block (ω = v/R) takes the energy of its rotation from the motion
                If rotolamento OrElse m_op.SimulaRotolamentoDaScorrimento Then a *= 5.0 / 7.0

                Dim tr As New Tratto
                tr.P0 = p
                tr.V0 = New G2dVettore(verso * w * e.u, verso * w * e.v)
                tr.A = New G2dVettore(verso * a * e.u, verso * a * e.v)
                tr.Kx = k
                tr.Ky = k
                tr.Segmento = j
                tr.Omega0 = omega
                tr.Rotola = rotolamento OrElse m_op.SimulaRotolamentoDaScorrimento
                tr.DirSegmento = e
                tr.Raggio = m_r
                m_seg = j
                m_verso = verso
                m_stabile = stabile
                m_chiave = chiave
                Aggiungi(ev, tr, TipoMoto.Rototraslazione)
            End Sub

            ''' <summary>Release, or the motion after a barrier: contact if on the ground and not moving away from it, else flight.</summary>
            Private Sub IniziaMoto(ev As DatiEvento, p As G2dPunto, v As G2dVettore, omega As Double)
                Dim j As Integer
                Dim z As Double = m_geo.QuotaSotto(p.x, p.y, j)
                If j < 0 Then Arresta(ev, TipoArresto.LimiteLaterale) : Return
                Dim h As Double = p.y - z
                If h < -TolSuolo Then Arresta(ev, TipoArresto.LimiteInferiore) : Return
                Dim n As G2dVettore = m_geo.N(j)
                If h <= TolSuolo AndAlso n.u * v.u + n.v * v.v <= 0.000001 * (v.Modulo + 1.0) Then
                    Dim vt As Double = v.u * m_geo.E(j).u + v.v * m_geo.E(j).v
                    IniziaContatto(ev, j, p, Math.Abs(vt), If(vt >= 0.0, 1, -1), omega)
                Else
                    ImpostaParametri(ev, Parametri(m_geo.Terreno(j), False), -1)
                    IniziaVolo(ev, p, v, omega)
                End If
            End Sub

#End Region

#Region "Esecuzione"

            Public Function Esegui() As DatiTraiettoria
                m_tr.Attiva = True
                Dim ev As DatiEvento = NuovoEvento(TipoEvento.Distacco, m_zona, m_p0, 0.0, m_v0)
                If m_p0.x < m_geo.Xmin OrElse m_p0.x > m_geo.Xmax Then
                    Arresta(ev, TipoArresto.LimiteLaterale)
                Else
                    IniziaMoto(ev, m_p0, m_v0, 0.0)
                End If
                Do While Not m_finito
                    If m_tr.NumeroEventi >= m_op.MaxEventi Then
                        Termina(TipoArresto.EventiMassimi, 0.0, -1)
                    ElseIf m_moto = TipoMoto.Rototraslazione Then
                        PassoContatto()
                    Else
                        PassoVolo()
                    End If
                Loop
                Return m_tr
            End Function

            ''' <summary>From the last event to the next one, in flight.</summary>
            Private Sub PassoVolo()
                Dim tauMax As Double = m_op.MaxTempo - m_t
                Dim motivo As TipoArresto = TipoArresto.TempoMassimo
                ' in a forest band whose terminal speed is below the stop speed, the trees hold the block
                Dim tauFermo As Double = TempoFermoInForesta()
                If tauFermo < tauMax Then tauMax = tauFermo : motivo = m_motivoStop
                Dim tauDa As Double = TauMin
                Do
                    Dim il As Integer
                    Dim tau As Double = m_tratto.PrimoIncrocio(m_lineeVolo, tauDa, tauMax, il)
                    If il < 0 Then
                        Dim pf As G2dPunto = m_tratto.Posizione(Math.Max(0.0, tauMax))
                        Termina(motivo, Math.Max(0.0, tauMax), m_geo.SegmentoSotto(pf))
                        Return
                    End If
                    Dim l As Linea = m_lineeVolo(il)
                    Dim p As G2dPunto = m_tratto.Posizione(tau)
                    Dim v As G2dVettore = m_tratto.Velocita(tau)
                    Dim omega As Double = m_tratto.Omega(tau)
                    Dim t As Double = m_t + tau
                    Select Case l.Tipo
                        Case TipoLinea.Terreno
                            ImpattoTerreno(l.Indice, p, v, omega, t)
                        Case TipoLinea.Barriera
                            ImpattoBarriera(l.Indice, p, v, omega, t)
                        Case TipoLinea.SopraBarriera
                            Dim ev As DatiEvento = NuovoEvento(TipoEvento.EvBarrTat, l.Indice, p, t, v)
                            ImpostaParametri(ev, Parametri(TerrenoSotto(p), False), -1)
                            IniziaVolo(ev, p, v, omega)
                        Case TipoLinea.Limite
                            If l.Indice = 2 Then
                                Termina(TipoArresto.LimiteInferiore, tau, -1)
                            Else
                                Termina(TipoArresto.LimiteLaterale, tau, -1)
                            End If
                        Case TipoLinea.Foresta
                            Dim jAvanti As Integer
                            If ChiaveForesta(p, v, jAvanti) = m_chiave Then
                                ' the band is the same on both sides: go on with the same law
                                tauDa = tau + TauMin
                                Continue Do
                            End If
                            Dim ev As DatiEvento = NuovoEvento(TipoEvento.Forza, jAvanti, p, t, v)
                            ImpostaParametri(ev, Parametri(TerrenoSotto(p), False), -1)
                            IniziaVolo(ev, p, v, omega)
                    End Select
                    Return
                Loop
            End Sub

            ''' <summary>
            ''' In slowed flight with a terminal speed Gn/Ky below the stop speed: the time at which the
            ''' speed falls below the stop speed (+∞ otherwise).
            ''' </summary>
            Private Function TempoFermoInForesta() As Double
                If m_chiave < 0 OrElse m_tratto.Ky <= 0.0 OrElse m_gn / m_tratto.Ky >= m_vStop Then Return Double.PositiveInfinity
                If m_tratto.V0.Modulo < m_vStop Then Return 0.0
                Dim tb As Double = 0.001
                Do While m_tratto.Velocita(tb).Modulo >= m_vStop
                    tb *= 2.0
                    If tb > m_op.MaxTempo Then Return Double.PositiveInfinity
                Loop
                Dimezza(0.0, tb, Function(tm) m_tratto.Velocita(tm).Modulo >= m_vStop)
                Return tb
            End Function

            ''' <summary>From the last event to the next one, in contact motion along segment m_seg.</summary>
            Private Sub PassoContatto()
                Dim j As Integer = m_seg
                Dim tr As Tratto = m_tratto
                Dim em As New G2dVettore(m_verso * m_geo.E(j).u, m_verso * m_geo.E(j).v)
                Dim w0 As Double = tr.V0.u * em.u + tr.V0.v * em.v
                Dim a As Double = tr.A.u * em.u + tr.A.v * em.v
                Dim fine As G2dPunto = If(m_verso > 0, m_geo.B(j), m_geo.A(j))

                ' what comes first: the time limit, the end of the segment, the speed falling to the
                ' stop speed (where the block can rest) or to 0 (where it comes back), a barrier
                Dim tauLim As Double = Math.Max(0.0, m_op.MaxTempo - m_t)
                Dim tauFine As Double = TempoPerDistanza(w0, a, tr.Kx, G2d.DistanzaPuntoPunto(tr.P0, fine), tauLim)
                Dim tauVel As Double = TempoPerVelocita(w0, a, tr.Kx, If(m_stabile, m_vStop, 0.0))
                Dim tau As Double = Math.Min(tauLim, Math.Min(tauFine, tauVel))
                Dim il As Integer
                Dim tauBar As Double = tr.PrimoIncrocio(m_geo.LineeBarriere, TauMin, tau, il)

                If il >= 0 Then
                    Dim p As G2dPunto = tr.Posizione(tauBar)
                    ImpattoBarriera(m_geo.LineeBarriere(il).Indice, p, tr.Velocita(tauBar), tr.Omega(tauBar), m_t + tauBar)
                ElseIf tauFine <= tau Then
                    Vertice(j, fine, tr.Velocita(tauFine), tr.Omega(tauFine), m_t + tauFine)
                ElseIf tauVel <= tau Then
                    Dim p As G2dPunto = tr.Posizione(tauVel)
                    If m_stabile Then
                        Dim ev As DatiEvento = NuovoEvento(TipoEvento.Fine, j, p, m_t + tauVel, tr.Velocita(tauVel))
                        ImpostaParametri(ev, Parametri(m_geo.Terreno(j), False), m_chiave)
                        Arresta(ev, m_motivoStop)
                    Else
                        ' the block stops going uphill and comes back
                        Dim ev As DatiEvento = NuovoEvento(TipoEvento.Terreno, j, p, m_t + tauVel, tr.Velocita(tauVel))
                        IniziaContatto(ev, j, p, 0.0, m_verso, tr.Omega(tauVel))
                    End If
                Else
                    Termina(TipoArresto.TempoMassimo, tauLim, j)
                End If
            End Sub

            ''' <summary>Contact motion reaches the end of segment j at the vertex p.</summary>
            Private Sub Vertice(j As Integer, p As G2dPunto, v As G2dVettore, omega As Double, t As Double)
                Dim succ As Integer = j + m_verso
                If succ < 0 OrElse succ >= m_geo.NumSegmenti Then
                    Dim evf As DatiEvento = NuovoEvento(TipoEvento.Fine, j, p, t, v)
                    ImpostaParametri(evf, Parametri(m_geo.Terreno(j), False), m_chiave)
                    Arresta(evf, TipoArresto.LimiteLaterale)
                    Return
                End If
                Dim w As Double = v.Modulo
                Dim em As New G2dVettore(m_verso * m_geo.E(j).u, m_verso * m_geo.E(j).v)
                Dim emSucc As New G2dVettore(m_verso * m_geo.E(succ).u, m_verso * m_geo.E(succ).v)
                Dim nSucc As G2dVettore = m_geo.N(succ)
                If nSucc.u * em.u + nSucc.v * em.v > 0.000000001 Then
                    ' convex break: the block takes off along the segment it leaves
                    Dim ev As DatiEvento = NuovoEvento(TipoEvento.Terreno, j, p, t, v)
                    ImpostaParametri(ev, Parametri(m_geo.Terreno(j), False), -1)
                    m_haPrec = True : m_tPrec = t : m_pPrec = p
                    IniziaVolo(ev, p, New G2dVettore(w * em.u, w * em.v), omega)
                    Return
                End If
                ' concave break: only the part of the velocity along the next segment is kept
                Dim wSucc As Double = w * Math.Max(0.0, em.u * emSucc.u + em.v * emSucc.v)
                If nSucc.v <= 0.01 Then
                    ' a wall: the block rests against it, or slides back where it came from
                    Dim ev As DatiEvento = NuovoEvento(TipoEvento.Terreno, j, p, t, v)
                    If m_stabile OrElse em.v < 0.0 Then
                        ImpostaParametri(ev, Parametri(m_geo.Terreno(j), False), m_chiave)
                        Arresta(ev, m_motivoStop)
                    Else
                        IniziaContatto(ev, j, p, 0.0, m_verso, omega)
                    End If
                    Return
                End If
                If wSucc < m_vStop AndAlso em.v < 0.0 AndAlso emSucc.v > 0.0 Then
                    ' the bottom of a valley, reached slower than the stop speed: the block rests there
                    Dim ev As DatiEvento = NuovoEvento(TipoEvento.Terreno, succ, p, t, v)
                    ImpostaParametri(ev, Parametri(m_geo.Terreno(succ), False), ChiaveSegmento(succ))
                    Arresta(ev, m_motivoStop)
                    Return
                End If
                Dim evs As DatiEvento = NuovoEvento(TipoEvento.Terreno, succ, p, t, v)
                IniziaContatto(evs, succ, p, wSucc, m_verso, omega)
            End Sub

            ''' <summary>Time at which the speed w(τ) along the motion falls to wT (+∞ if never).</summary>
            Private Shared Function TempoPerVelocita(w0 As Double, a As Double, k As Double, wT As Double) As Double
                If w0 <= wT Then Return If(a <= 0.0 AndAlso w0 <= wT AndAlso wT > 0.0, 0.0, Double.PositiveInfinity)
                If k = 0.0 Then
                    If a >= 0.0 Then Return Double.PositiveInfinity
                    Return (wT - w0) / a
                End If
                Dim wInf As Double = a / k
                Dim r As Double = (wT - wInf) / (w0 - wInf)
                If r <= 0.0 OrElse r >= 1.0 Then Return Double.PositiveInfinity
                Return -Math.Log(r) / k
            End Function

            ''' <summary>Time at which the distance run s(τ) reaches lungh (+∞ if never within tauMax).</summary>
            Private Shared Function TempoPerDistanza(w0 As Double, a As Double, k As Double, lungh As Double, tauMax As Double) As Double
                If lungh <= 0.0 Then Return 0.0
                If k = 0.0 Then
                    If Math.Abs(a) < 0.000000001 Then
                        If w0 <= 0.0 Then Return Double.PositiveInfinity
                        Return lungh / w0
                    End If
                    Dim disc As Double = w0 * w0 + 2.0 * a * lungh
                    If disc < 0.0 Then Return Double.PositiveInfinity
                    Dim t As Double = 2.0 * lungh / (w0 + Math.Sqrt(disc))
                    Return If(t >= 0.0, t, Double.PositiveInfinity)
                End If
                ' with drag: the distance grows until w = 0; bracket, then bisect
                Dim tr As New Tratto With {.V0 = New G2dVettore(w0, 0.0), .A = New G2dVettore(a, 0.0), .Kx = k}
                Dim tb As Double = TempoPerVelocita(w0, a, k, 0.0)
                If Double.IsInfinity(tb) Then
                    tb = 0.001
                    Do While tr.Posizione(tb).x < lungh AndAlso tb < tauMax
                        tb *= 2.0
                    Loop
                End If
                If tr.Posizione(tb).x < lungh Then Return Double.PositiveInfinity
                Dimezza(0.0, tb, Function(tm) tr.Posizione(tm).x < lungh)
                Return tb
            End Function

#End Region

#Region "Impatti"

            ''' <summary>Impact on segment j: classic Rn/Rt or CRSP, then flight or contact motion.</summary>
            Private Sub ImpattoTerreno(j As Integer, p As G2dPunto, v As G2dVettore, omega As Double, t As Double)
                Dim ev As DatiEvento = NuovoEvento(TipoEvento.Terreno, j, p, t, v)
                Dim pt As ParametriTerreno = Parametri(m_geo.Terreno(j), True)
                Dim n As G2dVettore = m_geo.N(j)

                ' roughness tilts the normal by atan(Sr·U/R), U uniform in [-1, 1]
                Dim nr As G2dVettore = n
                If pt.Sr > 0.0 Then
                    Dim th As Double = Math.Atan(pt.Sr * m_rnd.Uniforme(-1.0, 1.0) / m_r)
                    Dim c As Double = Math.Cos(th), s As Double = Math.Sin(th)
                    nr = New G2dVettore(c * n.u - s * n.v, s * n.u + c * n.v)
                    If v.u * nr.u + v.v * nr.v >= 0.0 Then nr = n
                End If
                Dim tg As New G2dVettore(nr.v, -nr.u)
                Dim vn As Double = v.u * nr.u + v.v * nr.v
                Dim vt As Double = v.u * tg.u + v.v * tg.v
                Dim rn As Double, vn1 As Double, vt1 As Double, omega1 As Double

                If m_op.ModelloRimbalzo = TipoRimbalzo.Estesa Then
                    ' CRSP; its constants are given in m/s
                    Dim cF As Double = Math.Max(0.000001, m_op.CrspCoefF * 100.0)
                    Dim cSF As Double = Math.Max(0.000001, m_op.CrspCoeSF * 100.0)
                    Dim cVn As Double = Math.Max(0.000001, m_op.CrspCoeVn * 100.0)
                    rn = pt.Rn / (1.0 + (vn / cVn) ^ 2)
                    vn1 = -rn * vn
                    Dim fF As Double = pt.Rt + (1.0 - pt.Rt) / (((vt - m_r * omega) / cF) ^ 2 + 1.2)
                    Dim fSF As Double = pt.Rt / ((vn / cSF) ^ 2 + 1.0)
                    Dim vt2 As Double = m_r * m_r * (m_j * omega * omega + m_m * vt * vt) * fF * fSF / (m_j + m_m * m_r * m_r)
                    vt1 = Math.Sqrt(Math.Max(0.0, vt2)) * If(vt >= 0.0, 1.0, -1.0)
                    omega1 = vt1 / m_r
                    ' the energy never increases
                    Dim e0 As Double = Energia(v) + EnergiaRot(omega)
                    Dim e1 As Double = Energia(New G2dVettore(vn1, vt1)) + EnergiaRot(omega1)
                    If e1 > e0 AndAlso e1 > 0.0 Then
                        Dim f As Double = Math.Sqrt(e0 / e1)
                        vn1 *= f : vt1 *= f : omega1 *= f
                    End If
                Else
                    rn = pt.Rn
                    If m_op.ScalaRnPerV AndAlso m_op.ScalaRnPerVCoef > 0.0 Then rn /= 1.0 + (vn / m_op.ScalaRnPerVCoef) ^ 2
                    If m_op.ScalaRnPerM AndAlso m_op.ScalaRnPerMCoef > 0.0 Then rn /= 1.0 + m_m / m_op.ScalaRnPerMCoef
                    vn1 = -rn * vn
                    vt1 = pt.Rt * vt
                    ' rolling after the impact, within the energy left by the translation
                    Dim eRot As Double = Math.Max(0.0, Energia(v) + EnergiaRot(omega) - Energia(New G2dVettore(vn1, vt1)))
                    Dim omMax As Double = Math.Sqrt(2.0 * eRot * 10000.0 / m_j)
                    omega1 = Math.Min(Math.Abs(vt1) / m_r, omMax) * If(vt1 >= 0.0, 1.0, -1.0)
                End If
                pt.Rn = rn
                ImpostaParametri(ev, pt, ChiaveSegmento(j))

                Dim v1 As New G2dVettore(vn1 * nr.u + vt1 * tg.u, vn1 * nr.v + vt1 * tg.v)
                Dim vnReale As Double = v1.u * n.u + v1.v * n.v
                Dim contatto As Boolean = vnReale < m_op.ScivolaVmin OrElse v1.Modulo < m_vStop
                If m_haPrec Then
                    If t - m_tPrec < m_op.ScivolaTmin Then contatto = True
                    If G2d.DistanzaPuntoPunto(p, m_pPrec) / m_d < m_op.ScivolaSmin Then contatto = True
                End If
                m_haPrec = True : m_tPrec = t : m_pPrec = p

                If contatto Then
                    Dim e As G2dVettore = m_geo.E(j)
                    Dim w As Double = v1.u * e.u + v1.v * e.v
                    Dim wa As Double = Math.Abs(w)
                    If m_op.ModelloRotoScivolamento = TipoRotoScivolamento.Rotolamento OrElse m_op.SimulaRotolamentoDaScorrimento Then
                        ' rolling (ω = v/R) takes its share: translation and spin never exceed the energy before the impact
                        Dim wMax As Double = Math.Sqrt(2.0 * (Energia(v) + EnergiaRot(omega)) * 10000.0 / (m_m + m_j / (m_r * m_r)))
                        wa = Math.Min(wa, wMax)
                    End If
                    IniziaContatto(ev, j, p, wa, If(w >= 0.0, 1, -1), omega1)
                Else
                    IniziaVolo(ev, p, v1, omega1)
                End If
            End Sub

            ''' <summary>Impact on barrier b: rebound with the barrier's soil, or the barrier holds the block.</summary>
            Private Sub ImpattoBarriera(b As Integer, p As G2dPunto, v As G2dVettore, omega As Double, t As Double)
                Dim ev As DatiEvento = NuovoEvento(TipoEvento.Barriera, b, p, t, v)
                Dim pt As ParametriTerreno = Parametri(m_md.Barriera(b).Tipologia.TipoTerreno, True)
                Dim d As G2dVettore = m_geo.BarDir(b)
                Dim nb As New G2dVettore(-d.v, d.u)
                If v.u * nb.u + v.v * nb.v > 0.0 Then nb = New G2dVettore(-nb.u, -nb.v)
                Dim vn As Double = v.u * nb.u + v.v * nb.v
                Dim vt As Double = v.u * d.u + v.v * d.v
                Dim vn1 As Double = -pt.Rn * vn
                Dim vt1 As Double = pt.Rt * vt
                Dim v1 As New G2dVettore(vn1 * nb.u + vt1 * d.u, vn1 * nb.v + vt1 * d.v)
                If Math.Abs(vn1) < m_op.ScivolaVmin OrElse v1.Modulo < m_vStop Then
                    Arresta(ev, TipoArresto.Barriera)
                Else
                    IniziaMoto(ev, p, v1, pt.Rt * omega)
                End If
                ' set last: the event keeps the barrier's own soil, not the ground's that IniziaMoto sets
                ImpostaParametri(ev, pt, -1)
            End Sub

#End Region

        End Class

#End Region

    End Class

End Namespace
