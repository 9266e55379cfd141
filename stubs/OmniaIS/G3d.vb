' Replacement for the maker's OmniaIS library (not available): the 3D geometry types, written from their callers in src/.
Namespace OmniaIS

    ''' <summary>A point in space (value type). The callers use x east, y north, z up.</summary>
    Public Structure G3dPunto
        Public x As Double
        Public y As Double
        Public z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.x = x
            Me.y = y
            Me.z = z
        End Sub

        ''' <summary>The vector from b to a.</summary>
        Public Shared Operator -(a As G3dPunto, b As G3dPunto) As G3dVettore
            Return New G3dVettore(a.x - b.x, a.y - b.y, a.z - b.z)
        End Operator
    End Structure

    ''' <summary>A vector in space (value type).</summary>
    Public Structure G3dVettore
        Public u As Double
        Public v As Double
        Public w As Double

        Public Sub New(u As Double, v As Double, w As Double)
            Me.u = u
            Me.v = v
            Me.w = w
        End Sub

        ''' <summary>The vector from p0 to p1.</summary>
        Public Sub New(p0 As G3dPunto, p1 As G3dPunto)
            u = p1.x - p0.x
            v = p1.y - p0.y
            w = p1.z - p0.z
        End Sub

        ''' <summary>Length. Setting it rescales the vector and keeps its direction (a zero vector stays zero).</summary>
        Public Property Modulo As Double
            Get
                Return Math.Sqrt(u * u + v * v + w * w)
            End Get
            Set(value As Double)
                Dim m As Double = Modulo
                If m = 0.0 Then Return
                u = u * value / m
                v = v * value / m
                w = w * value / m
            End Set
        End Property

        ''' <summary>Cross product Me × b.</summary>
        Public Function ProdVett(b As G3dVettore) As G3dVettore
            Return New G3dVettore(v * b.w - w * b.v, w * b.u - u * b.w, u * b.v - v * b.u)
        End Function

        ''' <summary>Makes the vector unit length, in place (a zero vector stays zero).</summary>
        Public Sub Versore()
            Modulo = 1.0
        End Sub
    End Structure

    ''' <summary>Static 3D helpers.</summary>
    Public NotInheritable Class G3d

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Signed area of the polygon pts(0..n-1) projected on the plane whose normal is normale
        ''' (a unit vector; the result scales with its length). The sign is positive when the
        ''' vertices run counter-clockwise seen from the tip of the normal. The callers repeat the
        ''' first point at index n; it is not needed here.
        ''' </summary>
        Public Shared Function AreaPoli(pts() As G3dPunto, n As Integer, normale As G3dVettore) As Double
            Dim s As Double = 0.0
            For i As Integer = 1 To n - 2
                Dim c As G3dVettore = (pts(i) - pts(0)).ProdVett(pts(i + 1) - pts(0))
                s += c.u * normale.u + c.v * normale.v + c.w * normale.w
            Next
            Return 0.5 * s
        End Function

    End Class

End Namespace
