' Replacement for the maker's OmniaIS library (not available): the report model (Rel*), written from its callers in src/.
' A report is built by constructing its elements in order; each constructor attaches the new element to the parent
' passed as its last argument, so the document order is the order of construction.
Namespace OmniaIS

    ''' <summary>A report: the ordered list of its elements (titles, paragraphs, tables, images).</summary>
    Public Class RelRelazione
        Private ReadOnly m_elementi As New List(Of RelElemento)

        Public ReadOnly Property Elementi As List(Of RelElemento)
            Get
                Return m_elementi
            End Get
        End Property
    End Class

    ''' <summary>An element of the report; it appends itself to the report rel when constructed (a table cell, whose
    ''' row holds it, is given no report).</summary>
    Public MustInherit Class RelElemento
        Protected Sub New(rel As RelRelazione)
            If rel IsNot Nothing Then rel.Elementi.Add(Me)
        End Sub
    End Class

    ''' <summary>A title: level 1 is the report title, level 2 a section.</summary>
    Public Class RelETitolo
        Inherits RelElemento

        Private ReadOnly m_testo As String
        Private ReadOnly m_livello As Integer

        Public Sub New(testo As String, livello As Integer, rel As RelRelazione)
            MyBase.New(rel)
            m_testo = testo
            m_livello = livello
        End Sub

        Public ReadOnly Property Testo As String
            Get
                Return m_testo
            End Get
        End Property

        Public ReadOnly Property Livello As Integer
            Get
                Return m_livello
            End Get
        End Property
    End Class

    ''' <summary>A part of the content of a paragraph or of a table cell: a text run, a line break or an image.</summary>
    Public MustInherit Class RelParte
    End Class

    ''' <summary>A run of text with its style (Nothing means plain text).</summary>
    Public Class RelSpezzone
        Inherits RelParte

        Private ReadOnly m_testo As String
        Private ReadOnly m_stile As RelStileTes

        Public Sub New(testo As String, stile As RelStileTes)
            m_testo = If(testo, "")
            m_stile = stile
        End Sub

        Public ReadOnly Property Testo As String
            Get
                Return m_testo
            End Get
        End Property

        Public ReadOnly Property Stile As RelStileTes
            Get
                Return m_stile
            End Get
        End Property
    End Class

    ''' <summary>A line break inside a table cell.</summary>
    Public Class RelACapo
        Inherits RelParte
    End Class

    ''' <summary>The content of a paragraph or of a table cell: text runs, line breaks and images in order.</summary>
    Public MustInherit Class RelContenuto
        Inherits RelElemento

        Private ReadOnly m_parti As New List(Of RelParte)

        Protected Sub New(rel As RelRelazione)
            MyBase.New(rel)
        End Sub

        Public ReadOnly Property Parti As List(Of RelParte)
            Get
                Return m_parti
            End Get
        End Property

        Public Sub Inserisci(testo As String)
            m_parti.Add(New RelSpezzone(testo, Nothing))
        End Sub

        Public Sub Inserisci(testo As String, stile As RelStileTes)
            m_parti.Add(New RelSpezzone(testo, stile))
        End Sub

        Public Sub Inserisci(testo As String, tipo As RelStileTes.RelCarTipo)
            m_parti.Add(New RelSpezzone(testo, New RelStileTes(Color.Empty, tipo, RelStileTes.RelPosTesto.normale, False, False)))
        End Sub
    End Class

    ''' <summary>A paragraph: text runs appended in order. Inserisci("") alone makes an empty spacer line.</summary>
    Public Class RelEParagrafo
        Inherits RelContenuto

        Public Sub New(rel As RelRelazione)
            MyBase.New(rel)
        End Sub
    End Class

    ''' <summary>A table: its rows in order.</summary>
    Public Class RelETabella
        Inherits RelElemento

        Private ReadOnly m_righe As New List(Of RelTabRiga)

        Public Sub New(rel As RelRelazione)
            MyBase.New(rel)
        End Sub

        Public ReadOnly Property Righe As List(Of RelTabRiga)
            Get
                Return m_righe
            End Get
        End Property
    End Class

    ''' <summary>A table row: appends itself to its table; holds its cells in order.</summary>
    Public Class RelTabRiga
        Private ReadOnly m_celle As New List(Of RelTabCella)

        Public Sub New(tab As RelETabella)
            tab.Righe.Add(Me)
        End Sub

        Public ReadOnly Property Celle As List(Of RelTabCella)
            Get
                Return m_celle
            End Get
        End Property
    End Class

    ''' <summary>A table cell: appends itself to its row; holds text runs, line breaks and images in order,
    ''' and its own style once StileCrea has been called.</summary>
    Public Class RelTabCella
        Inherits RelContenuto

        Private m_stile As RelStileCel

        Public Sub New(riga As RelTabRiga)
            MyBase.New(Nothing)
            riga.Celle.Add(Me)
        End Sub

        ''' <summary>The cell style; Nothing until StileCrea is called.</summary>
        Public ReadOnly Property Stile As RelStileCel
            Get
                Return m_stile
            End Get
        End Property

        Public Sub StileCrea()
            m_stile = New RelStileCel
        End Sub

        Public Sub ACapo()
            Parti.Add(New RelACapo)
        End Sub

        Public Sub Immagine(file As String, formato As RelImmagine.RelImgFormato, dimensione As RelStileImm.RelDimImmagine,
                            larghezza As Double, altezza As Double)
            Parti.Add(New RelImmagine(file, formato, New RelStileImm(dimensione, larghezza, altezza)))
        End Sub
    End Class

    ''' <summary>An image element of the report.</summary>
    Public Class RelEImmagine
        Inherits RelElemento

        Private ReadOnly m_immagine As RelImmagine

        Public Sub New(file As String, formato As RelImmagine.RelImgFormato, dimensione As RelStileImm.RelDimImmagine,
                       larghezza As Double, altezza As Double, rel As RelRelazione)
            MyBase.New(rel)
            m_immagine = New RelImmagine(file, formato, New RelStileImm(dimensione, larghezza, altezza))
        End Sub

        Public ReadOnly Property Immagine As RelImmagine
            Get
                Return m_immagine
            End Get
        End Property
    End Class

    ''' <summary>An image: its file, the declared format (often not the real one) and its size options.</summary>
    Public Class RelImmagine
        Inherits RelParte

        Public Enum RelImgFormato
            PNG
            Gif
            Emf
            Jpeg
            JPG
        End Enum

        Private ReadOnly m_file As String
        Private ReadOnly m_formato As RelImgFormato
        Private ReadOnly m_stile As RelStileImm

        Public Sub New(file As String, formato As RelImgFormato, stile As RelStileImm)
            m_file = file
            m_formato = formato
            m_stile = stile
        End Sub

        Public ReadOnly Property File As String
            Get
                Return m_file
            End Get
        End Property

        Public ReadOnly Property Formato As RelImgFormato
            Get
                Return m_formato
            End Get
        End Property

        Public ReadOnly Property Stile As RelStileImm
            Get
                Return m_stile
            End Get
        End Property
    End Class

    ''' <summary>Image size options: the sizing rule and the box it refers to, in cm (callers pass the
    ''' 17 x 12 cm text area).</summary>
    Public Class RelStileImm

        Public Enum RelDimImmagine
            ''' <summary>Width set to the given width.</summary>
            WidthSet
            ''' <summary>Half the given width.</summary>
            Half
            ''' <summary>The full given width.</summary>
            Grande
            ''' <summary>The given height, within the given width.</summary>
            AltezzaPercentualeAltezzaPagina
            ''' <summary>As large as fits in the given width and height.</summary>
            Adatta
        End Enum

        Private ReadOnly m_dimensione As RelDimImmagine
        Private ReadOnly m_larghezza As Double
        Private ReadOnly m_altezza As Double

        Public Sub New(dimensione As RelDimImmagine, larghezza As Double, altezza As Double)
            m_dimensione = dimensione
            m_larghezza = larghezza
            m_altezza = altezza
        End Sub

        Public ReadOnly Property Dimensione As RelDimImmagine
            Get
                Return m_dimensione
            End Get
        End Property

        ''' <summary>Width of the reference box, cm.</summary>
        Public ReadOnly Property Larghezza As Double
            Get
                Return m_larghezza
            End Get
        End Property

        ''' <summary>Height of the reference box, cm.</summary>
        Public ReadOnly Property Altezza As Double
            Get
                Return m_altezza
            End Get
        End Property
    End Class

    ''' <summary>Text style of a run. The Boolean pair is (bold, italic); RelCarTipo.corsivo also makes the
    ''' run italic and RelCarTipo.PedicePiccolo makes it a small subscript. Color.Empty means the default colour.</summary>
    Public Class RelStileTes

        Public Enum RelCarTipo
            normale
            corsivo
            PedicePiccolo
        End Enum

        Public Enum RelPosTesto
            normale
        End Enum

        Private ReadOnly m_colore As Color
        Private ReadOnly m_tipo As RelCarTipo
        Private ReadOnly m_posizione As RelPosTesto
        Private ReadOnly m_grassetto As Boolean
        Private ReadOnly m_corsivo As Boolean

        Public Sub New(grassetto As Boolean, corsivo As Boolean)
            Me.New(Color.Empty, RelCarTipo.normale, RelPosTesto.normale, grassetto, corsivo)
        End Sub

        Public Sub New(colore As Color)
            Me.New(colore, RelCarTipo.normale, RelPosTesto.normale, False, False)
        End Sub

        Public Sub New(colore As Color, grassetto As Boolean, corsivo As Boolean)
            Me.New(colore, RelCarTipo.normale, RelPosTesto.normale, grassetto, corsivo)
        End Sub

        Public Sub New(colore As Color, tipo As RelCarTipo, posizione As RelPosTesto, grassetto As Boolean, corsivo As Boolean)
            m_colore = colore
            m_tipo = tipo
            m_posizione = posizione
            m_grassetto = grassetto
            m_corsivo = corsivo OrElse tipo = RelCarTipo.corsivo
        End Sub

        Public ReadOnly Property Colore As Color
            Get
                Return m_colore
            End Get
        End Property

        Public ReadOnly Property Tipo As RelCarTipo
            Get
                Return m_tipo
            End Get
        End Property

        Public ReadOnly Property Posizione As RelPosTesto
            Get
                Return m_posizione
            End Get
        End Property

        Public ReadOnly Property Grassetto As Boolean
            Get
                Return m_grassetto
            End Get
        End Property

        Public ReadOnly Property Corsivo As Boolean
            Get
                Return m_corsivo
            End Get
        End Property
    End Class

    ''' <summary>Cell style: background colour (Color.Empty means none) and alignment.</summary>
    Public Class RelStileCel

        Public Enum RelAllCella
            Normale
            Centrato
        End Enum

        Public Property SfoColore As Color = Color.Empty
        Public Property Allineamento As RelAllCella = RelAllCella.Normale
    End Class

End Namespace
