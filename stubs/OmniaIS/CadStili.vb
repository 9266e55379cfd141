' Replacement for the maker's OmniaIS library (not available): the drawing styles and the style set of a drawing, written from their callers in src/.
Namespace OmniaIS

    ''' <summary>
    ''' Common part of the four style kinds. Sizes (thickness, text height, dash lengths) are read
    ''' according to DimensioniStile: Modello = model units, so they follow the zoom; Assolute and
    ''' FissateAlNomeStile = device pixels for line thickness and dashes, so lines keep their width
    ''' whatever the zoom. Text heights are always model units.
    ''' Indice is the position in the drawing's style set (-1 for a style made with New on its own).
    ''' </summary>
    Public MustInherit Class CadStile

        Public Enum TipologiaStile
            Tratto
            Testo
            Retino
            Quota
        End Enum

        Public DimensioniStile As Cad.DimensioniStile = Cad.DimensioniStile.Modello

        Private m_indice As Integer = -1
        Private m_nome As String = ""

        Public ReadOnly Property Indice As Integer
            Get
                Return m_indice
            End Get
        End Property

        Friend ReadOnly Property Nome As String
            Get
                Return m_nome
            End Get
        End Property

        Friend Sub Registra(indice As Integer, nome As String)
            m_indice = indice
            m_nome = If(nome, "")
        End Sub
    End Class

    ''' <summary>Stroke data: thickness (0 = the thinnest line) and an optional dash pattern (dash, gap, ...).</summary>
    Public Class CadDatiTratto
        Public Spessore As Single
        Public Tratteggio As Single()
    End Class

    ''' <summary>Text data: height in model units and font name.</summary>
    Public Class CadDatiTesto
        Public Altezza As Single = 1.0F
        Public NomeFont As String = "Arial"
    End Class

    ''' <summary>
    ''' A fill. Solido and Colore both paint one colour (Colore; Color.Empty = the element's colour);
    ''' Motivo paints the pattern MotivoStile in MotivoColore on a clear ground; GradLin paints a linear
    ''' gradient from GradLinColore0 to GradLinColore1 along the direction GradLinAngolo (degrees,
    ''' anticlockwise from the x axis of the model).
    ''' </summary>
    Public Class CadDatiTinta

        Public Enum TipoRetino
            Solido
            Colore
            Motivo
            GradLin
        End Enum

        Public Enum StileMotivo
            Diagonali
        End Enum

        Public Tipo As TipoRetino = TipoRetino.Solido
        Public Colore As Color = Color.Empty
        Public MotivoStile As StileMotivo = StileMotivo.Diagonali
        Public MotivoColore As Color = Color.Empty
        Public GradLinAngolo As Single
        Public GradLinColore0 As Color = Color.White
        Public GradLinColore1 As Color = Color.Black

        Friend Sub New()
        End Sub

        Friend Sub New(c As Color)
            Colore = c
        End Sub

        ''' <summary>The colour that stands for this fill where only one colour can be used (DXF).</summary>
        Friend Function ColoreRappresentativo(coloreElemento As Color) As Color
            Dim c As Color
            Select Case Tipo
                Case TipoRetino.Motivo
                    c = MotivoColore
                Case TipoRetino.GradLin
                    c = GradLinColore0
                Case Else
                    c = Colore
            End Select
            If c.IsEmpty Then c = coloreElemento
            Return c
        End Function
    End Class

    ''' <summary>Line style. Its own fill (UsaRiempimento) is used for closed figures that have no fill from a hatch style.</summary>
    Public Class CadStileTratto
        Inherits CadStile

        Public Tratto As New CadDatiTratto
        Public UsaRiempimento As Boolean
        Public Riempimento As New CadDatiTinta
    End Class

    ''' <summary>Text style: the text, and an optional box behind it (background and border).</summary>
    Public Class CadStileTesto
        Inherits CadStile

        Public Testo As New CadDatiTesto
        Public UsaSfondo As Boolean
        Public UsaBordo As Boolean
        Public TrattoBordo As New CadDatiTratto
        ''' <summary>Border colour; Color.Empty = the element's colour.</summary>
        Public RiempimentoBordo As New CadDatiTinta
        Public RiempimentoSfondo As New CadDatiTinta(Color.White)
        ''' <summary>Text colour; Color.Empty = the element's colour.</summary>
        Public RiempimentoTesto As New CadDatiTinta
    End Class

    ''' <summary>Hatch style: the fill of polygons and circles (none unless UsaRiempimento).</summary>
    Public Class CadStileRetino
        Inherits CadStile

        Public UsaRiempimento As Boolean
        Public Riempimento As New CadDatiTinta
    End Class

    ''' <summary>Dimension style: text height and font, the text box, and the gap between the text and the dimension line (model units).</summary>
    Public Class CadStileQuota
        Inherits CadStile

        Public Testo As New CadDatiTesto
        Public UsaSfondoTesto As Boolean
        Public UsaBordoTesto As Boolean
        Public TrattoBordoTesto As New CadDatiTratto
        Public RiempimentoBordoTesto As New CadDatiTinta
        Public RiempimentoSfondoTesto As New CadDatiTinta(Color.White)
        Public DistanzaTestoLinea As Single
    End Class

    ''' <summary>
    ''' The style set of a drawing: one list per kind, each with an active style. Index 0 of every kind
    ''' always exists (thinnest line; text 1 unit high; hatch 0 = solid fill in the element's colour;
    ''' dimension text 1 unit high). Styles are found by index (Indice) or by name. For the drawing, an index of -1
    ''' means the active style and an index that does not exist means style 0.
    ''' </summary>
    Public Class CadInsStili
        Friend ReadOnly Tratti As New ElencoStili(Of CadStileTratto)
        Friend ReadOnly Testi As New ElencoStili(Of CadStileTesto)
        Friend ReadOnly Retini As New ElencoStili(Of CadStileRetino)
        Friend ReadOnly Quote As New ElencoStili(Of CadStileQuota)

        ''' <summary>The styles of one kind and the index of the active one.</summary>
        Friend Class ElencoStili(Of T As CadStile)
            Private ReadOnly m_lista As New List(Of T)
            Private m_attivo As Integer

            ''' <summary>Leaves only s0, at index 0 and active.</summary>
            Friend Sub Svuota(s0 As T)
                m_lista.Clear()
                Aggiungi(s0, "", True)
            End Sub

            Friend Function Aggiungi(s As T, nome As String, attiva As Boolean) As T
                s.Registra(m_lista.Count, nome)
                m_lista.Add(s)
                If attiva Then m_attivo = s.Indice
                Return s
            End Function

            Friend Sub Attiva(indice As Integer)
                If indice < 0 OrElse indice >= m_lista.Count Then Throw New ArgumentOutOfRangeException(NameOf(indice))
                m_attivo = indice
            End Sub

            Friend Function Trova(nome As String) As T
                For Each s As T In m_lista
                    If String.Equals(s.Nome, nome, StringComparison.OrdinalIgnoreCase) Then Return s
                Next
                Return Nothing
            End Function

            Friend Function Indice(i As Integer) As Integer
                Return If(i < 0, m_attivo, i)
            End Function

            Friend Function Stile(i As Integer) As T
                i = Indice(i)
                Return If(i < m_lista.Count, m_lista(i), m_lista(0))
            End Function
        End Class

        Friend Sub New()
            Svuota()
        End Sub

        ''' <summary>Removes every style and puts back the four styles at index 0, all active.</summary>
        Friend Sub Svuota()
            Tratti.Svuota(New CadStileTratto)
            Testi.Svuota(New CadStileTesto)
            Retini.Svuota(New CadStileRetino With {.UsaRiempimento = True})
            Quote.Svuota(New CadStileQuota)
        End Sub

        Public Sub AttivaStileTratto(indice As Integer)
            Tratti.Attiva(indice)
        End Sub

        Public Function AggiungiStileTratto(spessore As Single, attiva As Boolean) As CadStileTratto
            Return AggiungiStileTratto("", spessore, attiva)
        End Function

        Public Function AggiungiStileTratto(nome As String, spessore As Single, attiva As Boolean) As CadStileTratto
            Dim s As New CadStileTratto
            s.Tratto.Spessore = spessore
            Return Tratti.Aggiungi(s, nome, attiva)
        End Function

        Public Function AggiungiStileTesto(altezza As Single, font As String, attiva As Boolean) As CadStileTesto
            Return AggiungiStileTesto("", altezza, font, attiva)
        End Function

        Public Function AggiungiStileTesto(nome As String, altezza As Single, font As String, attiva As Boolean) As CadStileTesto
            Dim s As New CadStileTesto
            s.Testo.Altezza = altezza
            s.Testo.NomeFont = font
            Return Testi.Aggiungi(s, nome, attiva)
        End Function

        Public Function AggiungiStileRetino(attiva As Boolean) As CadStileRetino
            Return AggiungiStileRetino("", attiva)
        End Function

        Public Function AggiungiStileRetino(nome As String, attiva As Boolean) As CadStileRetino
            Return Retini.Aggiungi(New CadStileRetino, nome, attiva)
        End Function

        Public Function AggiungiStileQuota(altezza As Single, font As String, attiva As Boolean) As CadStileQuota
            Dim s As New CadStileQuota
            s.Testo.Altezza = altezza
            s.Testo.NomeFont = font
            Return Quote.Aggiungi(s, "", attiva)
        End Function

        Public Function ContieneStileTratto(nome As String) As Boolean
            Return Tratti.Trova(nome) IsNot Nothing
        End Function

        Public Function ContieneStileTesto(nome As String) As Boolean
            Return Testi.Trova(nome) IsNot Nothing
        End Function

        Public Function ContieneStileRetino(nome As String) As Boolean
            Return Retini.Trova(nome) IsNot Nothing
        End Function

        ''' <summary>The line style with that name, or Nothing.</summary>
        Public Function StileTratto(nome As String) As CadStileTratto
            Return Tratti.Trova(nome)
        End Function

        Public Function StileTesto(nome As String) As CadStileTesto
            Return Testi.Trova(nome)
        End Function

        Public Function StileRetino(nome As String) As CadStileRetino
            Return Retini.Trova(nome)
        End Function
    End Class

End Namespace
