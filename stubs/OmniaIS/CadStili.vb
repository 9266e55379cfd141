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
    ''' dimension text 1 unit high). Styles are found by index (Indice) or by name.
    ''' </summary>
    Public Class CadInsStili
        Private ReadOnly m_tratti As New List(Of CadStileTratto)
        Private ReadOnly m_testi As New List(Of CadStileTesto)
        Private ReadOnly m_retini As New List(Of CadStileRetino)
        Private ReadOnly m_quote As New List(Of CadStileQuota)
        Private m_attTratto As Integer
        Private m_attTesto As Integer
        Private m_attRetino As Integer
        Private m_attQuota As Integer

        Friend Sub New()
            Svuota()
        End Sub

        ''' <summary>Removes every style and puts back the four styles at index 0, all active.</summary>
        Friend Sub Svuota()
            m_tratti.Clear()
            m_testi.Clear()
            m_retini.Clear()
            m_quote.Clear()
            Aggiungi(m_tratti, New CadStileTratto, "")
            Aggiungi(m_testi, New CadStileTesto, "")
            Dim r As New CadStileRetino
            r.UsaRiempimento = True
            Aggiungi(m_retini, r, "")
            Aggiungi(m_quote, New CadStileQuota, "")
            m_attTratto = 0
            m_attTesto = 0
            m_attRetino = 0
            m_attQuota = 0
        End Sub

        Private Shared Function Aggiungi(Of T As CadStile)(lista As List(Of T), s As T, nome As String) As T
            s.Registra(lista.Count, nome)
            lista.Add(s)
            Return s
        End Function

        Private Shared Function Trova(Of T As CadStile)(lista As List(Of T), nome As String) As T
            For Each s As T In lista
                If String.Equals(s.Nome, nome, StringComparison.OrdinalIgnoreCase) Then Return s
            Next
            Return Nothing
        End Function

        Public Sub AttivaStileTratto(indice As Integer)
            If indice < 0 OrElse indice >= m_tratti.Count Then Throw New ArgumentOutOfRangeException(NameOf(indice))
            m_attTratto = indice
        End Sub

        Public Function AggiungiStileTratto(spessore As Single, attiva As Boolean) As CadStileTratto
            Return AggiungiStileTratto("", spessore, attiva)
        End Function

        Public Function AggiungiStileTratto(nome As String, spessore As Single, attiva As Boolean) As CadStileTratto
            Dim s As New CadStileTratto
            s.Tratto.Spessore = spessore
            Aggiungi(m_tratti, s, nome)
            If attiva Then m_attTratto = s.Indice
            Return s
        End Function

        Public Function AggiungiStileTesto(altezza As Single, font As String, attiva As Boolean) As CadStileTesto
            Return AggiungiStileTesto("", altezza, font, attiva)
        End Function

        Public Function AggiungiStileTesto(nome As String, altezza As Single, font As String, attiva As Boolean) As CadStileTesto
            Dim s As New CadStileTesto
            s.Testo.Altezza = altezza
            s.Testo.NomeFont = font
            Aggiungi(m_testi, s, nome)
            If attiva Then m_attTesto = s.Indice
            Return s
        End Function

        Public Function AggiungiStileRetino(attiva As Boolean) As CadStileRetino
            Return AggiungiStileRetino("", attiva)
        End Function

        Public Function AggiungiStileRetino(nome As String, attiva As Boolean) As CadStileRetino
            Dim s As New CadStileRetino
            Aggiungi(m_retini, s, nome)
            If attiva Then m_attRetino = s.Indice
            Return s
        End Function

        Public Function AggiungiStileQuota(altezza As Single, font As String, attiva As Boolean) As CadStileQuota
            Dim s As New CadStileQuota
            s.Testo.Altezza = altezza
            s.Testo.NomeFont = font
            Aggiungi(m_quote, s, "")
            If attiva Then m_attQuota = s.Indice
            Return s
        End Function

        Public Function ContieneStileTratto(nome As String) As Boolean
            Return Trova(m_tratti, nome) IsNot Nothing
        End Function

        Public Function ContieneStileTesto(nome As String) As Boolean
            Return Trova(m_testi, nome) IsNot Nothing
        End Function

        Public Function ContieneStileRetino(nome As String) As Boolean
            Return Trova(m_retini, nome) IsNot Nothing
        End Function

        ''' <summary>The line style with that name, or Nothing.</summary>
        Public Function StileTratto(nome As String) As CadStileTratto
            Return Trova(m_tratti, nome)
        End Function

        Public Function StileTesto(nome As String) As CadStileTesto
            Return Trova(m_testi, nome)
        End Function

        Public Function StileRetino(nome As String) As CadStileRetino
            Return Trova(m_retini, nome)
        End Function

        ' --- used by the drawing: an index of -1 means the active style; an index that does not exist means style 0

        Friend Function IndiceTratto(indice As Integer) As Integer
            Return If(indice < 0, m_attTratto, indice)
        End Function

        Friend Function IndiceTesto(indice As Integer) As Integer
            Return If(indice < 0, m_attTesto, indice)
        End Function

        Friend Function IndiceRetino(indice As Integer) As Integer
            Return If(indice < 0, m_attRetino, indice)
        End Function

        Friend Function IndiceQuota(indice As Integer) As Integer
            Return If(indice < 0, m_attQuota, indice)
        End Function

        Friend Function Tratto(indice As Integer) As CadStileTratto
            indice = IndiceTratto(indice)
            Return If(indice < m_tratti.Count, m_tratti(indice), m_tratti(0))
        End Function

        Friend Function Testo(indice As Integer) As CadStileTesto
            indice = IndiceTesto(indice)
            Return If(indice < m_testi.Count, m_testi(indice), m_testi(0))
        End Function

        Friend Function Retino(indice As Integer) As CadStileRetino
            indice = IndiceRetino(indice)
            Return If(indice < m_retini.Count, m_retini(indice), m_retini(0))
        End Function

        Friend Function Quota(indice As Integer) As CadStileQuota
            indice = IndiceQuota(indice)
            Return If(indice < m_quote.Count, m_quote(indice), m_quote(0))
        End Function
    End Class

End Namespace
