' Replacement for the maker's OmniaIS library (not available): limit equilibrium of a 3D rock wedge, written from its callers in src/.

Namespace OmniaIS

    ''' <summary>
    ''' Limit equilibrium of a rock wedge resting on two joints J1 and J2, cut by an upper slope
    ''' surface, the slope face and an optional tension crack.
    '''
    ''' Vertex convention (the one FsCuneoCompleto uses for its face polygons):
    '''   J1 face = 1-2-3-6, J2 face = 3-4-5-6, tension crack = 2-3-4, upper surface = 1-2-4-5,
    '''   slope face = 1-5-6. Edge 3-6 is the J1/J2 line of intersection, from 3 (bottom of the
    '''   crack, or the top apex when there is no crack) down to 6 (the toe, on the slope face).
    '''   Without a crack, vertices 2, 3 and 4 coincide (the crack face has no area).
    ''' The winding of the vertices does not matter: outward normals are taken pointing away from
    ''' the centre of the block.
    '''
    ''' Axes: x east, y north, z up. Any consistent units may be used; the program passes cm,
    ''' daN/cm² for cohesion, daN/cm³ for unit weights and daN for forces.
    '''
    ''' Loads:
    ''' - weight = block volume × PesoVolRoccia, downward;
    ''' - water: the pressure is zero at every vertex on a free face (1, 2, 4, 5, 6) and peaks at
    '''   pw; with a crack the peak is at vertex 3 and pw = PesoVolAcqua × depth of 3 below the
    '''   mid-point of the crack top edge 2-4; without a crack the peak is at the middle of edge
    '''   3-6 and pw = PesoVolAcqua × half the height of that edge. With this linear distribution
    '''   the mean pressure on each wet face is pw/3 (as in Hoek and Bray), so the forces are
    '''   U1 = CoefficienteAcquaJ1J2·pw/3·A1, U2 = CoefficienteAcquaJ1J2·pw/3·A2 and
    '''   V = CoefficienteAcquaJg·pw/3·A3, each pushing the block away from its face;
    ''' - seismic: SismaKv·W upward (a negative SismaKv acts downward), and SismaKh·W horizontal
    '''   along the horizontal projection of the direction the block slides in without the
    '''   horizontal seismic force (the trend of edge 3→6 when that direction is vertical or there
    '''   is no sliding);
    ''' - bolts and external forces: added as given (direction and magnitude).
    '''
    ''' Kinematics, from the resultant R and the outward unit normals n1, n2 (m = n1·n2):
    ''' - R·n1 ≤ 0 and R·n2 ≤ 0: the block leaves both joints; Caduta if R points downward,
    '''   otherwise Sollevamento; the factor is 0;
    ''' - R·n1 > 0 and R·n2 − m·R·n1 &lt; 0: sliding on J1 alone along the projection of R on J1;
    ''' - R·n2 > 0 and R·n1 − m·R·n2 &lt; 0: sliding on J2 alone;
    ''' - otherwise sliding on both along the line of intersection, with the normal forces from
    '''   R = N1·n1 + N2·n2 + T·i.
    ''' FS = (cohesion × area + normal force × tan φ, summed on the joints in contact) / driving
    ''' force. When the motion would not take the block out of the slope (no component along the
    ''' direction 3→6), the result is Nessuno with the factor FsNessunMoto (999).
    ''' </summary>
    Public Class EquilCuneo

        Public Enum TipoScivolamento
            Nessuno
            Caduta
            ScivolamentoSuJ1
            ScivolamentoSuJ2
            ScivolamentoSuJ1J2
            Sollevamento
        End Enum

        ''' <summary>Factor of safety reported when the loads do not drive the block out.</summary>
        Private Const FsNessunMoto As Double = 999.0

        Public Property Vertice1 As G3dPunto
        Public Property Vertice2 As G3dPunto
        Public Property Vertice3 As G3dPunto
        Public Property Vertice4 As G3dPunto
        Public Property Vertice5 As G3dPunto
        Public Property Vertice6 As G3dPunto

        ''' <summary>Share (0 to 1) of the full water pressure acting on J1 and J2.</summary>
        Public Property CoefficienteAcquaJ1J2 As Double
        ''' <summary>Share (0 to 1) of the full water pressure acting in the tension crack.</summary>
        Public Property CoefficienteAcquaJg As Double
        Public Property CoeJ1 As Double
        Public Property CoeJ2 As Double
        ''' <summary>Friction angle of J1, degrees.</summary>
        Public Property FiJ1 As Double
        ''' <summary>Friction angle of J2, degrees.</summary>
        Public Property FiJ2 As Double
        Public Property PesoVolAcqua As Double
        Public Property PesoVolRoccia As Double
        Public Property SismaKh As Double
        Public Property SismaKv As Double

        Private ReadOnly m_tiranti As New List(Of G3dVettore)
        Private ReadOnly m_forze As New List(Of G3dVettore)
        Private m_fs As Double
        Private m_tipo As TipoScivolamento

        ' Geometry and strength set up by Calcola for Analizza.
        Private m_n1, m_n2, m_out As G3dVettore
        Private m_a1, m_a2 As Double

        Public Sub New()
        End Sub

        ''' <summary>Adds an active bolt force (direction and magnitude).</summary>
        Public Sub AggiungiTiranteAttivo(f As G3dVettore)
            m_tiranti.Add(f)
        End Sub

        ''' <summary>Adds an external force (direction and magnitude).</summary>
        Public Sub AggiungiForzaEsterna(f As G3dVettore)
            m_forze.Add(f)
        End Sub

        Public ReadOnly Property RisFattoreSicurezza As Double
            Get
                Return m_fs
            End Get
        End Property

        Public ReadOnly Property RisTipoScivolamento As TipoScivolamento
            Get
                Return m_tipo
            End Get
        End Property

        ''' <summary>Solves the wedge with the current data; may be called again after changes.</summary>
        Public Sub Calcola()
            Dim p() As G3dPunto = {New G3dPunto(), Vertice1, Vertice2, Vertice3, Vertice4, Vertice5, Vertice6}

            ' Centre of the block (mean of the vertices; inside, since the block is convex).
            Dim c As G3dPunto = Media({p(1), p(2), p(3), p(4), p(5), p(6)})

            Dim fJ1() As G3dPunto = {p(1), p(2), p(3), p(6)}
            Dim fJ2() As G3dPunto = {p(3), p(4), p(5), p(6)}
            Dim fTr() As G3dPunto = {p(2), p(3), p(4)}
            Dim fSup() As G3dPunto = {p(1), p(2), p(4), p(5)}
            Dim fFr() As G3dPunto = {p(1), p(5), p(6)}

            Dim a3 As Double
            m_n1 = NormaleEsterna(fJ1, c, m_a1)
            m_n2 = NormaleEsterna(fJ2, c, m_a2)
            Dim n3 As G3dVettore = NormaleEsterna(fTr, c, a3)

            Dim vol As Double = 0.0
            For Each f As G3dPunto() In New G3dPunto()() {fJ1, fJ2, fTr, fSup, fFr}
                vol += VolumeDaCentro(f, c)
            Next
            Dim peso As Double = vol * PesoVolRoccia

            ' Direction out of the slope, down the line of intersection.
            m_out = p(6) - p(3)
            m_out.Versore()

            ' Water pressures.
            Dim hw As Double
            If a3 > 0.000001 * (m_a1 + m_a2) Then
                hw = 0.5 * (p(2).z + p(4).z) - p(3).z
            Else
                a3 = 0.0
                hw = 0.5 * (p(3).z - p(6).z)
            End If
            If hw < 0 Then hw = 0
            Dim pw As Double = PesoVolAcqua * hw
            Dim u1 As Double = CoefficienteAcquaJ1J2 * pw / 3 * m_a1
            Dim u2 As Double = CoefficienteAcquaJ1J2 * pw / 3 * m_a2
            Dim u3 As Double = CoefficienteAcquaJg * pw / 3 * a3

            ' Resultant without the horizontal seismic force.
            Dim r As New G3dVettore(0, 0, -peso + SismaKv * peso)
            r = Somma(r, Per(m_n1, -u1))
            r = Somma(r, Per(m_n2, -u2))
            r = Somma(r, Per(n3, -u3))
            For Each f As G3dVettore In m_tiranti
                r = Somma(r, f)
            Next
            For Each f As G3dVettore In m_forze
                r = Somma(r, f)
            Next

            Dim d As G3dVettore
            Dim fs As Double
            Dim tipo As TipoScivolamento = Analizza(r, d, fs)

            If SismaKh <> 0 Then
                ' Horizontal seismic force along the horizontal part of the sliding direction.
                Dim dh As New G3dVettore(d.u, d.v, 0)
                If tipo = TipoScivolamento.Nessuno OrElse tipo = TipoScivolamento.Caduta OrElse
                   tipo = TipoScivolamento.Sollevamento OrElse dh.Modulo < 0.000001 Then
                    dh = New G3dVettore(m_out.u, m_out.v, 0)
                End If
                dh.Versore()
                r = Somma(r, Per(dh, SismaKh * peso))
                tipo = Analizza(r, d, fs)
            End If

            m_tipo = tipo
            m_fs = fs
        End Sub

        ''' <summary>Sliding mode, direction of motion and factor of safety for the resultant r.</summary>
        Private Function Analizza(r As G3dVettore, ByRef d As G3dVettore, ByRef fs As Double) As TipoScivolamento
            Dim tan1 As Double = Math.Tan(FiJ1 * Math.PI / 180)
            Dim tan2 As Double = Math.Tan(FiJ2 * Math.PI / 180)
            Dim r1 As Double = Scal(r, m_n1)
            Dim r2 As Double = Scal(r, m_n2)
            Dim m As Double = Scal(m_n1, m_n2)

            If r1 <= 0 AndAlso r2 <= 0 Then
                ' Contact lost on both joints.
                d = r
                d.Versore()
                fs = 0.0
                If r.w < 0 Then Return TipoScivolamento.Caduta
                Return TipoScivolamento.Sollevamento
            End If

            If r1 > 0 AndAlso r2 - m * r1 < 0 Then
                Return SuUnGiunto(r, m_n1, r1, CoeJ1 * m_a1, tan1, TipoScivolamento.ScivolamentoSuJ1, d, fs)
            End If

            If r2 > 0 AndAlso r1 - m * r2 < 0 Then
                Return SuUnGiunto(r, m_n2, r2, CoeJ2 * m_a2, tan2, TipoScivolamento.ScivolamentoSuJ2, d, fs)
            End If

            ' Sliding on both joints along their line of intersection.
            d = m_n1.ProdVett(m_n2)
            d.Versore()
            If Scal(d, m_out) < 0 Then d = Per(d, -1)
            Dim tt As Double = Scal(r, d)
            If tt <= 0 Then
                fs = FsNessunMoto
                Return TipoScivolamento.Nessuno
            End If
            Dim nn1 As Double = (r1 - m * r2) / (1 - m * m)
            Dim nn2 As Double = (r2 - m * r1) / (1 - m * m)
            fs = (CoeJ1 * m_a1 + CoeJ2 * m_a2 + nn1 * tan1 + nn2 * tan2) / tt
            Return TipoScivolamento.ScivolamentoSuJ1J2
        End Function

        ''' <summary>
        ''' Sliding on one joint alone (outward normal n, normal load rn, cohesive force coesione):
        ''' along the projection of r on the joint.
        ''' </summary>
        Private Function SuUnGiunto(r As G3dVettore, n As G3dVettore, rn As Double, coesione As Double, tanFi As Double,
                                    tipo As TipoScivolamento, ByRef d As G3dVettore, ByRef fs As Double) As TipoScivolamento
            d = Somma(r, Per(n, -rn))
            Dim t As Double = d.Modulo
            d.Versore()
            If t = 0 OrElse Scal(d, m_out) <= 0 Then
                fs = FsNessunMoto
                Return TipoScivolamento.Nessuno
            End If
            fs = (coesione + rn * tanFi) / t
            Return tipo
        End Function

        ''' <summary>Unit normal of face f pointing away from the block centre c; area in a.</summary>
        Private Shared Function NormaleEsterna(f() As G3dPunto, c As G3dPunto, ByRef a As Double) As G3dVettore
            Dim n As New G3dVettore(0, 0, 0)
            For i As Integer = 1 To f.Length - 2
                n = Somma(n, (f(i) - f(0)).ProdVett(f(i + 1) - f(0)))
            Next
            n.Versore()
            If Scal(n, Media(f) - c) < 0 Then n = Per(n, -1)
            Dim chiuso(f.Length) As G3dPunto
            f.CopyTo(chiuso, 0)
            chiuso(f.Length) = f(0)
            a = Math.Abs(G3d.AreaPoli(chiuso, f.Length, n))
            Return n
        End Function

        ''' <summary>Mean of the points.</summary>
        Private Shared Function Media(f() As G3dPunto) As G3dPunto
            Dim g As New G3dPunto(0, 0, 0)
            For Each q As G3dPunto In f
                g.x += q.x / f.Length
                g.y += q.y / f.Length
                g.z += q.z / f.Length
            Next
            Return g
        End Function

        ''' <summary>Volume of the pyramid with base face f and apex c.</summary>
        Private Shared Function VolumeDaCentro(f() As G3dPunto, c As G3dPunto) As Double
            Dim v As Double = 0.0
            For i As Integer = 1 To f.Length - 2
                v += Math.Abs(Scal(f(0) - c, (f(i) - c).ProdVett(f(i + 1) - c))) / 6
            Next
            Return v
        End Function

        Private Shared Function Scal(a As G3dVettore, b As G3dVettore) As Double
            Return a.u * b.u + a.v * b.v + a.w * b.w
        End Function

        Private Shared Function Somma(a As G3dVettore, b As G3dVettore) As G3dVettore
            Return New G3dVettore(a.u + b.u, a.v + b.v, a.w + b.w)
        End Function

        Private Shared Function Per(a As G3dVettore, k As Double) As G3dVettore
            Return New G3dVettore(a.u * k, a.v * k, a.w * k)
        End Function

    End Class

End Namespace
