' Replacement for the maker's GeoMassi library (not available): the data of a 2D rock-fall section exchanged as XML, written from its caller in src/ (ImportaDaGeoMassi).

Namespace GeoMassi

    ''' <summary>
    ''' A 2D rock-fall section as another program hands it over in XML (read with
    ''' XmlConv.XmlFileApriOggetto): options, profile, soils, forests, release zones, barriers and
    ''' barrier coefficient sets, in the program's units. Colours are stored as ARGB integers.
    ''' </summary>
    Public Class EstGeoMassiDatiSezione2D

        Public Property OpzioniCalcolo As New EstGeoMassiDatiOpzioniCalcolo
        Public Property Profilo As New EstGeoMassiDatiProfilo2D
        Public Property TipiDiTerreno As New EstGeoMassiDatiTipiDiTerreno
        Public Property TipiDiForesta As New EstGeoMassiDatiTipiDiForesta
        Public Property Disgaggi As New EstGeoMassiDatiDisgaggi2D
        Public Property Barriere As New EstGeoMassiDatiBarriere2D
        Public Property CoeffBarriere As New EstGeoMassiDatiCoeffBarriere

    End Class

    Public Class EstGeoMassiDatiOpzioniCalcolo

        Public Property UsaSemeFisso As Boolean
        Public Property ValoreSemeFisso As Integer
        ''' <summary>Scatter of the parameters (the program's TipoScarto number).</summary>
        Public Property Statistica As Integer
        ''' <summary>Stop rule (the program's number: on velocity, energy or both).</summary>
        Public Property StopSe As Integer
        Public Property StopVmin As Double
        Public Property StopEmin As Double
        ''' <summary>Bounce model number.</summary>
        Public Property ModelloRimbalzo As Integer
        Public Property ScivolaSeTmin As Double
        Public Property ScivolaSeDmin As Double
        Public Property ScivolaSeVnmin As Double
        Public Property ScalaRnV As Boolean
        Public Property ScalaRnKv As Double
        Public Property ScalaRnM As Boolean
        Public Property ScalaRnKm As Double
        Public Property CrspCoefF As Double
        Public Property CrspCoeSF As Double
        Public Property CrspCoeVn As Double
        ''' <summary>Rolling/sliding model number; 2 is the automatic model.</summary>
        Public Property ModelloRotoScivolamento As Integer
        Public Property SimulaRotolamentoDaScorrimento As Boolean

    End Class

    Public Class EstGeoMassiDatiProfilo2D

        <XmlElement("Punto")>
        Public Property Punto As New List(Of EstGeoMassiDatiPunto2D)

        Public ReadOnly Property NumeroPunti As Integer
            Get
                Return Punto.Count
            End Get
        End Property

    End Class

    ''' <summary>A profile vertex with the soil and forest types of the segment that starts there.</summary>
    Public Class EstGeoMassiDatiPunto2D

        Public Property VertX As Double
        Public Property VertZ As Double
        Public Property Punter As Integer
        Public Property Punfor As Integer

    End Class

    Public Class EstGeoMassiDatiTipiDiTerreno

        <XmlElement("TipoDiTerreno")>
        Public Property TipoDiTerreno As New List(Of EstGeoMassiDatiTerreno)

        Public ReadOnly Property NumeroTipiDiTerreno As Integer
            Get
                Return TipoDiTerreno.Count
            End Get
        End Property

    End Class

    ''' <summary>What a soil type and a forest type share: a description and a colour.</summary>
    Public MustInherit Class EstGeoMassiDatiTipo

        Public Property Descrizione As String = String.Empty

        <XmlIgnore>
        Public Property Colore As Color

        ''' <summary>Colore as an ARGB integer, for the XML.</summary>
        <XmlElement("Colore")>
        Public Property ColoreArgb As Integer
            Get
                Return Colore.ToArgb()
            End Get
            Set(value As Integer)
                Colore = Color.FromArgb(value)
            End Set
        End Property

    End Class

    Public Class EstGeoMassiDatiTerreno
        Inherits EstGeoMassiDatiTipo

        Public Property Rt As Double
        Public Property RtSdev As Double
        Public Property Rn As Double
        Public Property RnSdev As Double
        Public Property De As Double
        Public Property DeSdev As Double
        Public Property Mu As Double
        Public Property MuSdev As Double
        Public Property Sr As Double

    End Class

    Public Class EstGeoMassiDatiTipiDiForesta

        <XmlElement("TipoDiForesta")>
        Public Property TipoDiForesta As New List(Of EstGeoMassiDatiForesta)

        Public ReadOnly Property NumeroTipiDiForesta As Integer
            Get
                Return TipoDiForesta.Count
            End Get
        End Property

    End Class

    Public Class EstGeoMassiDatiForesta
        Inherits EstGeoMassiDatiTipo

        Public Property Hz As Double
        Public Property HzSdev As Double
        Public Property Mux As Double
        Public Property MuxSdev As Double
        Public Property Muy As Double
        Public Property MuySdev As Double
        Public Property Muz As Double
        Public Property MuzSdev As Double

    End Class

    Public Class EstGeoMassiDatiDisgaggi2D

        <XmlElement("Disgaggio")>
        Public Property Disgaggio As New List(Of EstGeoMassiDatiDisgaggio2D)

        Public ReadOnly Property NumeroDisgaggi As Integer
            Get
                Return Disgaggio.Count
            End Get
        End Property

    End Class

    ''' <summary>A release zone: a point (X0, Z0) or a rectangle from (X0, Z0) to (X1, Z1).</summary>
    Public Class EstGeoMassiDatiDisgaggio2D

        Public Enum TipoArea
            Punto = 0
            Rettangolo = 1
        End Enum

        Public Property Descrizione As String = String.Empty

        <XmlIgnore>
        Public Property Colore0 As Color

        <XmlIgnore>
        Public Property Colore1 As Color

        ''' <summary>Colore0 as an ARGB integer, for the XML.</summary>
        <XmlElement("Colore0")>
        Public Property Colore0Argb As Integer
            Get
                Return Colore0.ToArgb()
            End Get
            Set(value As Integer)
                Colore0 = Color.FromArgb(value)
            End Set
        End Property

        ''' <summary>Colore1 as an ARGB integer, for the XML.</summary>
        <XmlElement("Colore1")>
        Public Property Colore1Argb As Integer
            Get
                Return Colore1.ToArgb()
            End Get
            Set(value As Integer)
                Colore1 = Color.FromArgb(value)
            End Set
        End Property

        Public Property Tipo As TipoArea
        Public Property X0 As Double
        Public Property Z0 As Double
        Public Property X1 As Double
        Public Property Z1 As Double
        Public Property Pv As Double
        Public Property D As Double
        Public Property DSdev As Double
        Public Property Numero As Integer
        Public Property VelH As Double
        Public Property VelHSdev As Double
        Public Property VelV As Double
        Public Property VelVSdev As Double

    End Class

    Public Class EstGeoMassiDatiBarriere2D

        <XmlElement("Barriera")>
        Public Property Barriera As New List(Of EstGeoMassiDatiBarriera2D)

        Public ReadOnly Property NumeroBarriere As Integer
            Get
                Return Barriera.Count
            End Get
        End Property

    End Class

    ''' <summary>A barrier from its foot at X0 (its Z0 is taken from the profile) to its top (X1, Z1).</summary>
    Public Class EstGeoMassiDatiBarriera2D

        Public Property Descrizione As String = String.Empty
        Public Property X0 As Double
        Public Property X1 As Double
        Public Property Z1 As Double
        Public Property Sel As Double
        Public Property Mel As Double
        Public Property ZonaSup As Double
        Public Property CoeSup0 As Double
        Public Property CoeSup1 As Double
        Public Property Verifica As Integer
        ''' <summary>Index of the barrier coefficient set.</summary>
        Public Property IndCoeff As Integer

    End Class

    Public Class EstGeoMassiDatiCoeffBarriere

        <XmlElement("Coefficienti")>
        Public Property Coefficienti As New List(Of EstGeoMassiDatiCoeffBarriera)

        Public ReadOnly Property NumeroCoefficienti As Integer
            Get
                Return Coefficienti.Count
            End Get
        End Property

    End Class

    Public Class EstGeoMassiDatiCoeffBarriera

        Public Property Descrizione As String = String.Empty
        Public Property Dp As Double
        Public Property Rb As Double
        Public Property Vo As Double
        Public Property Ga As Double
        Public Property Tr As Double
        Public Property R As Double
        Public Property H As Double
        Public Property E As Double

    End Class

End Namespace
