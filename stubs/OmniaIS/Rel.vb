' Replacement for the maker's OmniaIS library (not available): the report model (Rel*), written from its callers in src/.
' A report is built by constructing its elements in order; each constructor attaches the new element to the parent
' passed as its last argument, so the document order is the order of construction.
Namespace OmniaIS

    ''' <summary>A report: the ordered list of its elements (titles, paragraphs, tables, images).</summary>
    Public Class RelRelazione
        Public ReadOnly Property Elementi As New List(Of RelElemento)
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

        Public ReadOnly Property Testo As String
        Public ReadOnly Property Livello As Integer

        Public Sub New(testo As String, livello As Integer, rel As RelRelazione)
            MyBase.New(rel)
            Me.Testo = testo
            Me.Livello = livello
        End Sub
    End Class

    ''' <summary>A part of the content of a paragraph or of a table cell: a text run, a line break or an image.</summary>
    Public MustInherit Class RelParte
    End Class

    ''' <summary>A run of text with its style (Nothing means plain text).</summary>
    Public Class RelSpezzone
        Inherits RelParte

        Public ReadOnly Property Testo As String
        Public ReadOnly Property Stile As RelStileTes

        Public Sub New(testo As String, stile As RelStileTes)
            Me.Testo = If(testo, "")
            Me.Stile = stile
        End Sub
    End Class

    ''' <summary>A line break inside a table cell.</summary>
    Public Class RelACapo
        Inherits RelParte
    End Class

    ''' <summary>The content of a paragraph or of a table cell: text runs, line breaks and images in order.</summary>
    Public MustInherit Class RelContenuto
        Inherits RelElemento

        Public ReadOnly Property Parti As New List(Of RelParte)

        Protected Sub New(rel As RelRelazione)
            MyBase.New(rel)
        End Sub

        Public Sub Inserisci(testo As String)
            Parti.Add(New RelSpezzone(testo, Nothing))
        End Sub

        Public Sub Inserisci(testo As String, stile As RelStileTes)
            Parti.Add(New RelSpezzone(testo, stile))
        End Sub

        Public Sub Inserisci(testo As String, tipo As RelStileTes.RelCarTipo)
            Parti.Add(New RelSpezzone(testo, New RelStileTes(Color.Empty, tipo, RelStileTes.RelPosTesto.normale, False, False)))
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

        Public ReadOnly Property Righe As New List(Of RelTabRiga)

        Public Sub New(rel As RelRelazione)
            MyBase.New(rel)
        End Sub
    End Class

    ''' <summary>A table row: appends itself to its table; holds its cells in order.</summary>
    Public Class RelTabRiga
        Public ReadOnly Property Celle As New List(Of RelTabCella)

        Public Sub New(tab As RelETabella)
            tab.Righe.Add(Me)
        End Sub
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

        Public ReadOnly Property Immagine As RelImmagine

        Public Sub New(file As String, formato As RelImmagine.RelImgFormato, dimensione As RelStileImm.RelDimImmagine,
                       larghezza As Double, altezza As Double, rel As RelRelazione)
            MyBase.New(rel)
            Me.Immagine = New RelImmagine(file, formato, New RelStileImm(dimensione, larghezza, altezza))
        End Sub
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

        Public ReadOnly Property File As String
        Public ReadOnly Property Formato As RelImgFormato
        Public ReadOnly Property Stile As RelStileImm

        Public Sub New(file As String, formato As RelImgFormato, stile As RelStileImm)
            Me.File = file
            Me.Formato = formato
            Me.Stile = stile
        End Sub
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

        Public ReadOnly Property Dimensione As RelDimImmagine
        ''' <summary>Width of the reference box, cm.</summary>
        Public ReadOnly Property Larghezza As Double
        ''' <summary>Height of the reference box, cm.</summary>
        Public ReadOnly Property Altezza As Double

        Public Sub New(dimensione As RelDimImmagine, larghezza As Double, altezza As Double)
            Me.Dimensione = dimensione
            Me.Larghezza = larghezza
            Me.Altezza = altezza
        End Sub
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

        Public ReadOnly Property Colore As Color
        Public ReadOnly Property Tipo As RelCarTipo
        Public ReadOnly Property Grassetto As Boolean
        Public ReadOnly Property Corsivo As Boolean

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
            Me.Colore = colore
            Me.Tipo = tipo
            Me.Grassetto = grassetto
            Me.Corsivo = corsivo OrElse tipo = RelCarTipo.corsivo
        End Sub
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
