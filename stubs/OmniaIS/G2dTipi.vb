' Replacement for the maker's OmniaIS library (not available): the 2D geometry types, written from their callers in src/.
Namespace OmniaIS

    ''' <summary>A point in the plane (value type: copies never alias).</summary>
    Public Structure G2dPunto
        Public x As Double
        Public y As Double

        Public Shared ReadOnly Zero As New G2dPunto(0.0, 0.0)

        Public Sub New(x As Double, y As Double)
            Me.x = x
            Me.y = y
        End Sub

        ''' <summary>A copy with both coordinates rounded to ndec decimals.</summary>
        Public Function Arrotondato(ndec As Integer) As G2dPunto
            Return New G2dPunto(Math.Round(x, ndec), Math.Round(y, ndec))
        End Function

        ''' <summary>A copy shifted by (dx, dy).</summary>
        Public Function Traslato(dx As Double, dy As Double) As G2dPunto
            Return New G2dPunto(x + dx, y + dy)
        End Function

        ''' <summary>A copy shifted by the vector v.</summary>
        Public Function Traslato(v As G2dVettore) As G2dPunto
            Return New G2dPunto(x + v.u, y + v.v)
        End Function

        Public Shared Operator +(p As G2dPunto, v As G2dVettore) As G2dPunto
            Return New G2dPunto(p.x + v.u, p.y + v.v)
        End Operator

        Public Shared Operator -(p As G2dPunto, v As G2dVettore) As G2dPunto
            Return New G2dPunto(p.x - v.u, p.y - v.v)
        End Operator
    End Structure

    ''' <summary>A vector in the plane (value type).</summary>
    Public Structure G2dVettore
        Public u As Double
        Public v As Double

        Public Sub New(u As Double, v As Double)
            Me.u = u
            Me.v = v
        End Sub

        ''' <summary>The vector from p0 to p1.</summary>
        Public Sub New(p0 As G2dPunto, p1 As G2dPunto)
            u = p1.x - p0.x
            v = p1.y - p0.y
        End Sub

        ''' <summary>Length. Setting it rescales the vector and keeps its direction (a zero vector stays zero).</summary>
        Public Property Modulo As Double
            Get
                Return Math.Sqrt(u * u + v * v)
            End Get
            Set(value As Double)
                Dim m As Double = Modulo
                If m = 0.0 Then Return
                u = u * value / m
                v = v * value / m
            End Set
        End Property

        Public Shared Operator *(a As G2dVettore, k As Double) As G2dVettore
            Return New G2dVettore(a.u * k, a.v * k)
        End Operator

        Public Shared Operator *(k As Double, a As G2dVettore) As G2dVettore
            Return New G2dVettore(a.u * k, a.v * k)
        End Operator
    End Structure

    ''' <summary>
    ''' A plain 2D transform made of a uniform scale, an optional flip of the y axis and a translation:
    '''   x' = Scala * x + Dx
    '''   y' = Scala * y + Dy        (InvertiY = False)
    '''   y' = -Scala * y + Dy       (InvertiY = True, e.g. model y-up to device y-down)
    ''' New() is the identity; New(scala, dx, dy, invertiY) or Imposta(...) set it. Scala must not be 0.
    ''' Trasforma(Double) maps a length (times |Scala|). Inversa(dest) writes the inverse into dest.
    ''' </summary>
    Public Class G2dTrasf
        Private m_scala As Double = 1.0
        Private m_dx As Double
        Private m_dy As Double
        Private m_invertiY As Boolean

        Public Sub New()
        End Sub

        Public Sub New(scala As Double, dx As Double, dy As Double, Optional invertiY As Boolean = False)
            Imposta(scala, dx, dy, invertiY)
        End Sub

        Public Sub Imposta(scala As Double, dx As Double, dy As Double, Optional invertiY As Boolean = False)
            m_scala = scala
            m_dx = dx
            m_dy = dy
            m_invertiY = invertiY
        End Sub

        Public ReadOnly Property Scala As Double
            Get
                Return m_scala
            End Get
        End Property

        Public ReadOnly Property Dx As Double
            Get
                Return m_dx
            End Get
        End Property

        Public ReadOnly Property Dy As Double
            Get
                Return m_dy
            End Get
        End Property

        Public ReadOnly Property InvertiY As Boolean
            Get
                Return m_invertiY
            End Get
        End Property

        Public Function Trasforma(p As G2dPunto) As G2dPunto
            Dim sy As Double = If(m_invertiY, -m_scala, m_scala)
            Return New G2dPunto(m_scala * p.x + m_dx, sy * p.y + m_dy)
        End Function

        ''' <summary>Maps a length.</summary>
        Public Function Trasforma(d As Double) As Double
            Return d * Math.Abs(m_scala)
        End Function

        ''' <summary>Writes the inverse transform into dest.</summary>
        Public Sub Inversa(dest As G2dTrasf)
            Dim sy As Double = If(m_invertiY, -m_scala, m_scala)
            dest.Imposta(1.0 / m_scala, -m_dx / m_scala, -m_dy / sy, m_invertiY)
        End Sub
    End Class

    ''' <summary>An axis-aligned rectangle, kept as its lower-left and upper-right corners.</summary>
    Public Class G2dRett
        Private m_min As G2dPunto
        Private m_max As G2dPunto

        ''' <summary>The box of two opposite corners, in any order; zero size is allowed.</summary>
        Public Sub New(p0 As G2dPunto, p1 As G2dPunto)
            Imposta(p0, p1)
        End Sub

        Private Sub Imposta(p0 As G2dPunto, p1 As G2dPunto)
            m_min = New G2dPunto(Math.Min(p0.x, p1.x), Math.Min(p0.y, p1.y))
            m_max = New G2dPunto(Math.Max(p0.x, p1.x), Math.Max(p0.y, p1.y))
        End Sub

        Public ReadOnly Property PMin As G2dPunto
            Get
                Return m_min
            End Get
        End Property

        Public ReadOnly Property PMax As G2dPunto
            Get
                Return m_max
            End Get
        End Property

        Public ReadOnly Property Base As Double
            Get
                Return m_max.x - m_min.x
            End Get
        End Property

        Public ReadOnly Property Altezza As Double
            Get
                Return m_max.y - m_min.y
            End Get
        End Property

        ''' <summary>Transforms the rectangle in place.</summary>
        Public Sub Trasforma(tr As G2dTrasf)
            Imposta(tr.Trasforma(m_min), tr.Trasforma(m_max))
        End Sub
    End Class

    ''' <summary>The vertex list shared by G2dPolilinea and G2dPoligono.</summary>
    Public MustInherit Class G2dVertici
        Friend ReadOnly m_v As New List(Of G2dPunto)

        Protected Sub New()
        End Sub

        ''' <summary>n vertices at the origin, to be set by index.</summary>
        Protected Sub New(n As Integer)
            For i As Integer = 1 To n
                m_v.Add(G2dPunto.Zero)
            Next
        End Sub

        Public Property Vertice(i As Integer) As G2dPunto
            Get
                Return m_v(i)
            End Get
            Set(value As G2dPunto)
                m_v(i) = value
            End Set
        End Property

        Public ReadOnly Property NumVertici As Integer
            Get
                Return m_v.Count
            End Get
        End Property

        Public Sub Aggiungi(p As G2dPunto)
            m_v.Add(p)
        End Sub

        ''' <summary>A copy of the vertices, in order.</summary>
        Friend Function Punti() As G2dPunto()
            Return m_v.ToArray()
        End Function
    End Class

    ''' <summary>An open polyline; side i joins vertex i to vertex i + 1.</summary>
    Public Class G2dPolilinea
        Inherits G2dVertici

        Public Sub New()
        End Sub

        Public Sub New(n As Integer)
            MyBase.New(n)
        End Sub

        ''' <summary>Bounding box of the vertices (a zero box at the origin when there are none).</summary>
        Public Function Limiti() As G2dRett
            If m_v.Count = 0 Then Return New G2dRett(G2dPunto.Zero, G2dPunto.Zero)
            Dim pmin As G2dPunto = m_v(0), pmax As G2dPunto = m_v(0)
            For Each p As G2dPunto In m_v
                pmin = New G2dPunto(Math.Min(pmin.x, p.x), Math.Min(pmin.y, p.y))
                pmax = New G2dPunto(Math.Max(pmax.x, p.x), Math.Max(pmax.y, p.y))
            Next
            Return New G2dRett(pmin, pmax)
        End Function

        ''' <summary>Shortest distance from p to the polyline.</summary>
        Public Function Distanza(p As G2dPunto) As Double
            Dim ilat, iver As Integer
            Dim d2 As Double
            LatoVicino(p, ilat, iver, d2)
            Return Math.Sqrt(d2)
        End Function

        ''' <summary>
        ''' ilat = index of the side nearest to p, iver = index of the vertex nearest to p,
        ''' d = SQUARED distance from p to that side. With one vertex ilat = -1 and d is the squared
        ''' distance to it; with none ilat = iver = -1 and d is +infinity.
        ''' </summary>
        Public Sub LatoVicino(p As G2dPunto, ByRef ilat As Integer, ByRef iver As Integer, ByRef d As Double)
            ilat = -1
            iver = -1
            d = Double.PositiveInfinity
            Dim dv As Double = Double.PositiveInfinity
            For i As Integer = 0 To m_v.Count - 1
                Dim dx As Double = p.x - m_v(i).x, dy As Double = p.y - m_v(i).y
                Dim di As Double = dx * dx + dy * dy
                If di < dv Then dv = di : iver = i
            Next
            If m_v.Count = 1 Then d = dv : Return
            For i As Integer = 0 To m_v.Count - 2
                Dim di As Double = G2d.DistanzaQuadPuntoSegmento(p, m_v(i), m_v(i + 1))
                If di < d Then d = di : ilat = i
            Next
        End Sub
    End Class

    ''' <summary>A polygon; the last vertex may or may not repeat the first.</summary>
    Public Class G2dPoligono
        Inherits G2dVertici

        Public Sub New()
        End Sub

        Public Sub New(n As Integer)
            MyBase.New(n)
        End Sub

        ''' <summary>Enclosed area (shoelace), positive whatever the vertex order.</summary>
        Public ReadOnly Property Area As Double
            Get
                Dim s As Double = 0.0
                Dim n As Integer = m_v.Count
                For i As Integer = 0 To n - 1
                    Dim a As G2dPunto = m_v(i), b As G2dPunto = m_v((i + 1) Mod n)
                    s += a.x * b.y - b.x * a.y
                Next
                Return Math.Abs(s) / 2.0
            End Get
        End Property
    End Class

    Public Class G2dSegmento
        Public ReadOnly Punto0 As G2dPunto
        Public ReadOnly Punto1 As G2dPunto

        Public Sub New(p0 As G2dPunto, p1 As G2dPunto)
            Punto0 = p0
            Punto1 = p1
        End Sub
    End Class

    Public Class G2dCerchio
        Public ReadOnly Centro As G2dPunto
        Public ReadOnly Raggio As Double

        Public Sub New(centro As G2dPunto, r As Double)
            Me.Centro = centro
            Raggio = r
        End Sub
    End Class

    ''' <summary>A set that receives intersection points; nothing in src/ fills or reads one.</summary>
    Public Class G2dInsPunti
    End Class

    ''' <summary>A line for intersection queries; nothing in src/ implements or uses one.</summary>
    Public Interface IG2dLinea
    End Interface

End Namespace
