' Replacement for the maker's OmniaIS library (not available): small helpers (growable vectors, colour blend), written from their callers in src/.
Namespace OmniaIS

    ''' <summary>A growable vector of doubles.</summary>
    Public Class SDaVetDouble
        Private ReadOnly m_v As New List(Of Double)

        Public Sub Aggiungi(v As Double)
            m_v.Add(v)
        End Sub

        Default Public ReadOnly Property Item(i As Integer) As Double
            Get
                Return m_v(i)
            End Get
        End Property

        Public Function ToArray() As Double()
            Return m_v.ToArray()
        End Function
    End Class

    ''' <summary>A vector of n strings, set by index.</summary>
    Public Class SDaVetStringhe
        Private ReadOnly m_v As String()

        Public Sub New(n As Integer)
            m_v = New String(Math.Max(0, n) - 1) {}
        End Sub

        Public Property Elemento(i As Integer) As String
            Get
                Return m_v(i)
            End Get
            Set(value As String)
                m_v(i) = value
            End Set
        End Property

        Public Function ToArray() As String()
            Return DirectCast(m_v.Clone(), String())
        End Function
    End Class

    ''' <summary>Colour helpers.</summary>
    Public NotInheritable Class Col
        Private Sub New()
        End Sub

        ''' <summary>The colour at t between c0 (t = 0) and c1 (t = 1), channel by channel; t is kept inside [0, 1].</summary>
        Public Shared Function ColoreMedio(c0 As Color, c1 As Color, t As Single) As Color
            Dim f As Double = If(Single.IsNaN(t), 0.0, Math.Max(0.0, Math.Min(1.0, CDbl(t))))
            Return Color.FromArgb(Canale(c0.A, c1.A, f), Canale(c0.R, c1.R, f), Canale(c0.G, c1.G, f), Canale(c0.B, c1.B, f))
        End Function

        Private Shared Function Canale(a As Byte, b As Byte, f As Double) As Integer
            Return CInt(Math.Round(a + (CInt(b) - CInt(a)) * f))
        End Function
    End Class

End Namespace
