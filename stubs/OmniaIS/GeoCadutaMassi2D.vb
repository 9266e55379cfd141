' Replacement for the maker's OmniaIS library (not available): the 2D rock-fall model (inputs, options, enums), written from its callers in src/.
' Units: lengths cm, time s, velocity cm/s, mass kg, energy J, angles in degrees, gravity Gn in cm/s².
Namespace OmniaIS

    ''' <summary>
    ''' The rock-fall model: a profile (polyline with a soil and a forest per segment), soils, forests,
    ''' barriers, release zones and options. CalcolaCadutaMassi simulates one lumped-mass trajectory per
    ''' released block (GeoCadutaMassi2DCalcolo.vb) and returns a DatiAnalisi that keeps its own copy of
    ''' this model (GeoCadutaMassi2DRisultati.vb).
    ''' </summary>
    Partial Public Class GeoCadutaMassi2D

#Region "Enumerazioni"

        ''' <summary>Kind of event. Two names are kept where the callers use two.</summary>
        Public Enum TipoEvento
            ''' <summary>Event 0: the release of the block.</summary>
            Distacco = 0
            ''' <summary>Impact on the profile, or a change of segment/direction in contact motion; IndiceA = segment.</summary>
            Terreno = 1
            EvR2D = 1
            ''' <summary>Impact on a barrier; IndiceA = barrier.</summary>
            Barriera = 2
            EvBarr = 2
            ''' <summary>The block flies over a barrier (crosses the barrier line above its top); IndiceA = barrier.</summary>
            EvBarrTat = 3
            ''' <summary>The block enters, leaves or changes forest band; IndiceA = segment below.</summary>
            Forza = 4
            ''' <summary>End of the motion that is not an impact (limits, stop during contact motion).</summary>
            Fine = 5
        End Enum

        ''' <summary>Motion after an event.</summary>
        Public Enum TipoMoto
            VoloLibero = 0
            VoloRallentato = 1
            ''' <summary>Contact motion along a segment (sliding or rolling).</summary>
            Rototraslazione = 2
            Rotolamento = 2
            ''' <summary>No motion: the block has stopped.</summary>
            Fermo = 3
        End Enum

        Public Enum TipoArresto
            Nessuno = 0
            VelocitaMinima
            EnergiaMinima
            Barriera
            LimiteLaterale
            LimiteInferiore
            TempoMassimo
            EventiMassimi
            Errore
        End Enum

        ''' <summary>Construction type of a barrier; it is only descriptive (the rebound uses the barrier's soil).</summary>
        Public Enum TipoBarriera
            CateneFlessibili
            CateneRigide
            RilevatoConTerreno
        End Enum

        ''' <summary>Barrier check: none, MEL from the impact energy (FSspint), MEL from the impact velocity (FSfoder).</summary>
        Public Enum VerificaBarriera
            Nessuna
            FSspint
            FSfoder
        End Enum

        ''' <summary>Scatter: none; sampled once per block; sampled at every event.</summary>
        Public Enum TipoScarto
            Disattivo
            Attivo
            Deviazione
        End Enum

        ''' <summary>Impact model: Simple = classic restitution coefficients Rn/Rt; Estesa = CRSP.</summary>
        Public Enum TipoRimbalzo
            Simple
            Estesa
        End Enum

        ''' <summary>Contact motion: RotoScivolamento = Coulomb sliding (angle Delta); Rotolamento = rolling sphere (coefficient Mu).</summary>
        Public Enum TipoRotoScivolamento
            RotoScivolamento
            Rotolamento
        End Enum

        Public Enum TipoOrigine
            Puntuale
            Areale
        End Enum

        ''' <summary>Kind of chart drawn by GeoCadutaMassi2DDisegnoCad.</summary>
        Public Enum DatiMoto
            RappresentazioneMoto2D
            RisultatiImpatto
            SviluppoMotoTempo
            SviluppoMotoSpazio
        End Enum

#End Region

#Region "Classi dei dati"

        ''' <summary>A soil type. Rn, Rt restitution coefficients; Delta friction angle (°); Mu rolling coefficient; Sr roughness (cm).</summary>
        Public Class DatiTerreno
            Public Property Nome As String = ""
            Public Property Colore As Integer
            Public Property Rn As Double
            Public Property DevRn As Double
            Public Property Rt As Double
            Public Property DevRt As Double
            Public Property Delta As Double
            Public Property DevDelta As Double
            Public Property Mu As Double
            Public Property DevMu As Double
            Public Property Sr As Double

            Friend Function Clona() As DatiTerreno
                Return DirectCast(MemberwiseClone(), DatiTerreno)
            End Function
        End Class

        ''' <summary>A forest type: band height Hy (cm) above the profile, viscous coefficients Mux, Muy (c = 1000·Mu kg/s).</summary>
        Public Class DatiForesta
            Public Property Nome As String = ""
            Public Property Colore As Integer
            Public Property Hy As Double
            Public Property DevHy As Double
            Public Property Mux As Double
            Public Property DevMux As Double
            Public Property Muy As Double
            Public Property DevMuy As Double

            Friend Function Clona() As DatiForesta
                Return DirectCast(MemberwiseClone(), DatiForesta)
            End Function
        End Class

        ''' <summary>The profile: vertices with the soil and forest of the segment that starts at each vertex.</summary>
        Public Class DatiProfilo
            Private ReadOnly m_punti As New List(Of G2dPunto)
            Private ReadOnly m_terreni As New List(Of Integer)
            Private ReadOnly m_foreste As New List(Of Integer)

            Public Sub Svuota()
                m_punti.Clear()
                m_terreni.Clear()
                m_foreste.Clear()
            End Sub

            ''' <summary>Appends a vertex; segment j (vertex j to j + 1) uses vertex j's soil and forest.</summary>
            Public Sub AggiungiVertice(p As G2dPunto, iTerreno As Integer, iForesta As Integer)
                m_punti.Add(p)
                m_terreni.Add(iTerreno)
                m_foreste.Add(iForesta)
            End Sub

            Public ReadOnly Property NumeroVertici As Integer
                Get
                    Return m_punti.Count
                End Get
            End Property

            Public ReadOnly Property Vertice(i As Integer) As G2dPunto
                Get
                    Return m_punti(i)
                End Get
            End Property

            Public ReadOnly Property Terreno(i As Integer) As Integer
                Get
                    Return m_terreni(i)
                End Get
            End Property

            Public ReadOnly Property Foresta(i As Integer) As Integer
                Get
                    Return m_foreste(i)
                End Get
            End Property

            Friend Function Clona() As DatiProfilo
                Dim c As New DatiProfilo
                For i As Integer = 0 To m_punti.Count - 1
                    c.AggiungiVertice(m_punti(i), m_terreni(i), m_foreste(i))
                Next
                Return c
            End Function
        End Class

        ''' <summary>
        ''' Construction data of a barrier. Sel/Mel in J. ZonaSup is the fraction of the height where the
        ''' upper zone begins; there the capacity falls linearly from CoeSup0 to CoeSup1 (at the top).
        ''' TipoTerreno is the soil whose Rn/Rt give the rebound on the barrier (-1: the barrier holds the block).
        ''' </summary>
        Public Class TipologiaBarriera
            Public Property Tipo As TipoBarriera = TipoBarriera.CateneFlessibili
            Public Property Sel As Double
            Public Property Mel As Double
            Public Property ZonaSup As Double = 0.75
            Public Property CoeSup0 As Double = 0.75
            Public Property CoeSup1 As Double = 0.25
            Public Property TipoTerreno As Integer = -1

            ''' <summary>Capacity factor at the height h along a barrier of height hTot: 1 below the upper zone, then linear.</summary>
            Public Function Coefficiente(h As Double, hTot As Double) As Double
                If hTot <= 0.0 Then Return 1.0
                Dim r As Double = Math.Max(0.0, Math.Min(1.0, h / hTot))
                If r <= ZonaSup OrElse ZonaSup >= 1.0 Then Return 1.0
                Return CoeSup0 + (CoeSup1 - CoeSup0) * (r - ZonaSup) / (1.0 - ZonaSup)
            End Function

            Friend Function Clona() As TipologiaBarriera
                Return DirectCast(MemberwiseClone(), TipologiaBarriera)
            End Function
        End Class

        ''' <summary>A barrier: Punto0 is the base (on the profile), Punto1 the top.</summary>
        Public Class DatiBarriera
            Public Property Punto0 As G2dPunto
            Public Property Punto1 As G2dPunto
            Public Property Nome As String = ""
            Public Property Verifica As VerificaBarriera = VerificaBarriera.Nessuna
            Public Property IndiceFs As Integer
            Public ReadOnly Property Tipologia As New TipologiaBarriera

            ''' <summary>Height of the barrier (cm).</summary>
            Public ReadOnly Property Altezza As Double
                Get
                    Return G2d.DistanzaPuntoPunto(Punto0, Punto1)
                End Get
            End Property

            Friend Function Clona() As DatiBarriera
                Dim c As DatiBarriera = DirectCast(MemberwiseClone(), DatiBarriera)
                c._Tipologia = Tipologia.Clona()
                Return c
            End Function
        End Class

        ''' <summary>
        ''' A block. As input: Diametro (cm) and its deviation, Densita (kg/cm³), initial Velocita (cm/s,
        ''' +x right, +y up) and its deviation per component. In a result: the values of that block
        ''' (after scatter), its Massa (kg), MomJ (kg·cm², solid sphere) and the release zone IndiceOrigine.
        ''' </summary>
        Public Class DatiMasso
            Public Property Diametro As Double
            Public Property DevDiametro As Double
            Public Property Densita As Double
            Public Property Velocita As G2dVettore
            Public Property DevVelocita As G2dVettore
            Public Property Massa As Double
            Public Property MomJ As Double
            Public Property IndiceOrigine As Integer

            Friend Function Clona() As DatiMasso
                Return DirectCast(MemberwiseClone(), DatiMasso)
            End Function
        End Class

        ''' <summary>A release zone: a point (Puntuale, Punto1 = Punto0) or a line Punto0-Punto1 (Areale).</summary>
        Public Class DatiPuntoDisgaggio
            Public Property Nome As String = ""
            Public Property Tipo As TipoOrigine = TipoOrigine.Puntuale
            Public Property Punto0 As G2dPunto
            Public Property Punto1 As G2dPunto
            Public Property NumeroMassi As Integer = 1
            Public ReadOnly Property Masso As New DatiMasso

            Friend Function Clona() As DatiPuntoDisgaggio
                Dim c As DatiPuntoDisgaggio = DirectCast(MemberwiseClone(), DatiPuntoDisgaggio)
                c._Masso = Masso.Clona()
                Return c
            End Function
        End Class

        ''' <summary>Partial safety factors of the barrier check (all 1 by default).</summary>
        Public Class FsBarriere
            Public Property GammaDp As Double = 1.0
            Public Property GammaRb As Double = 1.0
            Public Property GammaVol As Double = 1.0
            Public Property GammaGamma As Double = 1.0
            Public Property GammaTr As Double = 1.0
            Public Property GammaR As Double = 1.0
            Public Property GammaH As Double = 1.0
            Public Property GammaE As Double = 1.0

            Friend Function Clona() As FsBarriere
                Return DirectCast(MemberwiseClone(), FsBarriere)
            End Function
        End Class

        ''' <summary>Options of the calculation. Defaults are the program's defaults; Gn = 981 cm/s².</summary>
        Public Class OpzioniCalcolo
            Public Property Gn As Double = 981.0
            Public Property MaxTempo As Double = 600.0
            Public Property MaxEventi As Integer = 2000
            Public Property DisattivaTrPerErrore As Boolean = True
            Public Property DisattivaTrPerLimitiInf As Boolean = True
            Public Property DisattivaTrPerLimitiLat As Boolean = False
            ''' <summary>Fixed seed (reproducible runs), or Nothing for a seed from the clock.</summary>
            Public Property SemeNumeriCasuali As Integer?
            Public Property ScartoOrigineMassi As TipoScarto = TipoScarto.Disattivo
            Public Property ScartoDiametroMassi As TipoScarto = TipoScarto.Disattivo
            Public Property ScartoVelocitaMassi As TipoScarto = TipoScarto.Disattivo
            Public Property ScartoRtTerreno As TipoScarto = TipoScarto.Disattivo
            Public Property ScartoRnTerreno As TipoScarto = TipoScarto.Disattivo
            Public Property ScartoDeltaTerreno As TipoScarto = TipoScarto.Disattivo
            ''' <summary>Flight becomes contact motion if the time since the previous impact is below this (s).</summary>
            Public Property ScivolaTmin As Double = 0.00001
            ''' <summary>... or the distance from the previous impact divided by the diameter is below this.</summary>
            Public Property ScivolaSmin As Double = 0.5
            ''' <summary>... or the normal velocity after the impact is below this (cm/s).</summary>
            Public Property ScivolaVmin As Double = 1.0
            ''' <summary>The block stops when its speed falls below this (cm/s) ...</summary>
            Public Property VelocitaArresto As Double = 0.5
            ''' <summary>... or its translational energy falls below this (J).</summary>
            Public Property EnergiaArresto As Double = 0.001
            Public Property CalcoloParallelo As Boolean
            Public Property ModelloRimbalzo As TipoRimbalzo = TipoRimbalzo.Simple
            Public Property ScalaRnPerV As Boolean
            ''' <summary>K_v (cm/s) of Rn/(1 + (|vn|/K_v)²).</summary>
            Public Property ScalaRnPerVCoef As Double = 914.0
            Public Property ScalaRnPerM As Boolean
            ''' <summary>K_m (kg) of Rn/(1 + m/K_m).</summary>
            Public Property ScalaRnPerMCoef As Double = 500.0
            ''' <summary>CRSP constants F, SF, Vn, given in m/s.</summary>
            Public Property CrspCoefF As Double = 20.0
            Public Property CrspCoeSF As Double = 250.0
            Public Property CrspCoeVn As Double = 9.0
            Public Property ModelloRotoScivolamento As TipoRotoScivolamento = TipoRotoScivolamento.RotoScivolamento
            ''' <summary>In the sliding model, let the block spin as if rolling (ω = v/R).</summary>
            Public Property SimulaRotolamentoDaScorrimento As Boolean
            Public Property BarriereFs As New List(Of FsBarriere)
            ''' <summary>Barrier statistics also count the blocks flying over the barrier.</summary>
            Public Property RisultatiBarriereSuVersante As Boolean = True
            ''' <summary>Sections also at the x of every event (merged within 1 cm).</summary>
            Public Property CampionamentoIncludiEventi As Boolean = True
            ''' <summary>Largest spacing of the sections (cm).</summary>
            Public Property CampionamentoDxMax As Double = 100.0

            Friend Function Clona() As OpzioniCalcolo
                Dim c As OpzioniCalcolo = DirectCast(MemberwiseClone(), OpzioniCalcolo)
                c.BarriereFs = New List(Of FsBarriere)
                For Each f As FsBarriere In BarriereFs
                    c.BarriereFs.Add(f.Clona())
                Next
                Return c
            End Function
        End Class

#End Region

#Region "Modello"

        Private ReadOnly m_terreni As New List(Of DatiTerreno)
        Private ReadOnly m_foreste As New List(Of DatiForesta)
        Private ReadOnly m_barriere As New List(Of DatiBarriera)
        Private ReadOnly m_disgaggi As New List(Of DatiPuntoDisgaggio)
        Private m_profilo As New DatiProfilo
        Private m_opzioni As New OpzioniCalcolo

        Public Sub SvuotaTerreni()
            m_terreni.Clear()
        End Sub

        Public Sub AggiungiTerreno()
            m_terreni.Add(New DatiTerreno)
        End Sub

        Public ReadOnly Property TipoTerreno(i As Integer) As DatiTerreno
            Get
                Return m_terreni(i)
            End Get
        End Property

        Public ReadOnly Property NumeroTerreni As Integer
            Get
                Return m_terreni.Count
            End Get
        End Property

        Public Sub SvuotaForeste()
            m_foreste.Clear()
        End Sub

        Public Sub AggiungiForesta()
            m_foreste.Add(New DatiForesta)
        End Sub

        Public ReadOnly Property TipoForesta(i As Integer) As DatiForesta
            Get
                Return m_foreste(i)
            End Get
        End Property

        Public ReadOnly Property NumeroForeste As Integer
            Get
                Return m_foreste.Count
            End Get
        End Property

        Public ReadOnly Property Profilo As DatiProfilo
            Get
                Return m_profilo
            End Get
        End Property

        Public Sub SvuotaBarriere()
            m_barriere.Clear()
        End Sub

        Public Sub AggiungiBarriera()
            m_barriere.Add(New DatiBarriera)
        End Sub

        Public ReadOnly Property Barriera(i As Integer) As DatiBarriera
            Get
                Return m_barriere(i)
            End Get
        End Property

        Public ReadOnly Property NumeroBarriere As Integer
            Get
                Return m_barriere.Count
            End Get
        End Property

        Public Sub SvuotaPuntiDisgaggio()
            m_disgaggi.Clear()
        End Sub

        Public Sub AggiungiPuntoDisgaggio()
            m_disgaggi.Add(New DatiPuntoDisgaggio)
        End Sub

        Public ReadOnly Property PuntoDisgaggio(i As Integer) As DatiPuntoDisgaggio
            Get
                Return m_disgaggi(i)
            End Get
        End Property

        Public ReadOnly Property NumeroPuntiDisgaggio As Integer
            Get
                Return m_disgaggi.Count
            End Get
        End Property

        Public ReadOnly Property OpzioniDiCalcolo As OpzioniCalcolo
            Get
                Return m_opzioni
            End Get
        End Property

        ''' <summary>A deep copy of the model, kept by the results.</summary>
        Friend Function Clona() As GeoCadutaMassi2D
            Dim c As New GeoCadutaMassi2D
            For Each t As DatiTerreno In m_terreni
                c.m_terreni.Add(t.Clona())
            Next
            For Each f As DatiForesta In m_foreste
                c.m_foreste.Add(f.Clona())
            Next
            For Each b As DatiBarriera In m_barriere
                c.m_barriere.Add(b.Clona())
            Next
            For Each d As DatiPuntoDisgaggio In m_disgaggi
                c.m_disgaggi.Add(d.Clona())
            Next
            c.m_profilo = m_profilo.Clona()
            c.m_opzioni = m_opzioni.Clona()
            Return c
        End Function

#End Region

        ''' <summary>Text of a stop reason, in English when lc is "en" (any case), otherwise in Italian.</summary>
        Public Shared Function TestoArresto(ta As TipoArresto, lc As String) As String
            Dim en As Boolean = String.Compare(lc, "en", True) = 0
            Select Case ta
                Case TipoArresto.VelocitaMinima
                    Return If(en, "minimum speed", "velocità minima")
                Case TipoArresto.EnergiaMinima
                    Return If(en, "minimum energy", "energia minima")
                Case TipoArresto.Barriera
                    Return If(en, "held by a barrier", "trattenuto da barriera")
                Case TipoArresto.LimiteLaterale
                    Return If(en, "end of the profile", "fine del profilo")
                Case TipoArresto.LimiteInferiore
                    Return If(en, "below the profile", "sotto il profilo")
                Case TipoArresto.TempoMassimo
                    Return If(en, "maximum time", "tempo massimo")
                Case TipoArresto.EventiMassimi
                    Return If(en, "maximum number of events", "numero massimo di eventi")
                Case TipoArresto.Errore
                    Return If(en, "calculation error", "errore di calcolo")
                Case Else
                    Return If(en, "none", "nessuno")
            End Select
        End Function

    End Class

End Namespace
