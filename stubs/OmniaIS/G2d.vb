' Replacement for the maker's OmniaIS library (not available): the 2D geometry helpers, written from their callers in src/.
Namespace OmniaIS

    Public NotInheritable Class G2d

        Private Sub New()
        End Sub

        Public Enum AllinOriz
            Sinistra
            Centro
            Destra
        End Enum

        ''' <summary>Vertical alignment of a text; Sotto and Basso are the same (bottom-aligned).</summary>
        Public Enum AllinVert
            Sopra
            Centro
            Sotto
            Basso = Sotto
        End Enum

        ''' <summary>How two figures meet: Esterno = they do not.</summary>
        Public Enum Relazione
            Esterno
            Interno
            Estremo
            Coincidente
        End Enum

        Public Structure Allineamento
            Public ReadOnly Property Orizzontale As AllinOriz
            Public ReadOnly Property Verticale As AllinVert

            Public Shared ReadOnly Centrato As New Allineamento(AllinOriz.Centro, AllinVert.Centro)
            Public Shared ReadOnly SopraCentro As New Allineamento(AllinOriz.Centro, AllinVert.Sopra)
            Public Shared ReadOnly SottoCentro As New Allineamento(AllinOriz.Centro, AllinVert.Sotto)

            Public Sub New(o As AllinOriz, v As AllinVert)
                Orizzontale = o
                Verticale = v
            End Sub
        End Structure

        Public Shared Function DistanzaPuntoPunto(a As G2dPunto, b As G2dPunto) As Double
            Dim dx As Double = b.x - a.x, dy As Double = b.y - a.y
            Return Math.Sqrt(dx * dx + dy * dy)
        End Function

        ''' <summary>Distance from p to the segment a-b (to its nearest point, ends included).</summary>
        Public Shared Function DistanzaPuntoSegmento(p As G2dPunto, a As G2dPunto, b As G2dPunto) As Double
            Return Math.Sqrt(DistanzaQuadPuntoSegmento(p, a, b))
        End Function

        Friend Shared Function DistanzaQuadPuntoSegmento(p As G2dPunto, a As G2dPunto, b As G2dPunto) As Double
            Dim ux As Double = b.x - a.x, uy As Double = b.y - a.y
            Dim l2 As Double = ux * ux + uy * uy
            Dim t As Double = 0.0
            If l2 > 0.0 Then t = Math.Max(0.0, Math.Min(1.0, ((p.x - a.x) * ux + (p.y - a.y) * uy) / l2))
            Dim dx As Double = p.x - (a.x + t * ux), dy As Double = p.y - (a.y + t * uy)
            Return dx * dx + dy * dy
        End Function

        ''' <summary>a + t·(b − a); the midpoint by default.</summary>
        Public Shared Function PuntoMedio(a As G2dPunto, b As G2dPunto, Optional t As Double = 0.5) As G2dPunto
            Return New G2dPunto(a.x + t * (b.x - a.x), a.y + t * (b.y - a.y))
        End Function

        ''' <summary>
        ''' Segment a-b against the infinite line through pRetta along dir. Returns Esterno when they
        ''' do not meet; Interno when they cross inside the segment; Estremo when the line passes
        ''' through an end; Coincidente when the segment lies on the line (pInt = a). pInt receives the
        ''' meeting point and is left unchanged for Esterno.
        ''' </summary>
        Public Shared Function IntersecaSegmentoRetta(a As G2dPunto, b As G2dPunto, pRetta As G2dPunto, dir As G2dVettore, ByRef pInt As G2dPunto) As Relazione
            ' signed side of each end with respect to the line
            Dim sa As Double = dir.u * (a.y - pRetta.y) - dir.v * (a.x - pRetta.x)
            Dim sb As Double = dir.u * (b.y - pRetta.y) - dir.v * (b.x - pRetta.x)
            If sa = 0.0 AndAlso sb = 0.0 Then
                pInt = a
                Return Relazione.Coincidente
            End If
            If sa = 0.0 Then
                pInt = a
                Return Relazione.Estremo
            End If
            If sb = 0.0 Then
                pInt = b
                Return Relazione.Estremo
            End If
            If (sa > 0.0) = (sb > 0.0) Then Return Relazione.Esterno
            pInt = PuntoMedio(a, b, sa / (sa - sb))
            Return Relazione.Interno
        End Function

    End Class

End Namespace
