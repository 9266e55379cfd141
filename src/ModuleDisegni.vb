''' <summary>
''' Stereonet drawings saved by the joint and Markland reports (ModuleTesti.SMRGiacitureMarkland.vb). Each
''' routine draws an equal-area (Schmidt) lower-hemisphere projection of the g_* joint data into a bitmap of the
''' given size and saves it as PNG at the given path, replacing the file there.
''' </summary>
Module ModuleDisegni

    ' Lateral limit of plane sliding: the dip direction of the plane within ±20° of the slope face's (Hoek & Bray).
    Private Const LIMITE_LATERALE As Double = 20.0

    ' The figure being drawn; the centre and radius in pixels of its net, and the scale of pens and fonts (1 for 600
    ' pixels). They are set by PreparaFigura.
    Private m_bm As Bitmap
    Private m_cx As Single
    Private m_cy As Single
    Private m_r As Single
    Private m_sc As Single
    Private m_larghezza As Single

    ' Top of the legend area and the row height of the legend.
    Private m_leg_y As Single
    Private m_leg_riga As Single

    Private Enum SimboloLegenda
        Linea
        LineaTratteggiata
        Punto
        Triangolo
        Area
        Nessuno
    End Enum

#Region "Disegni della relazione"

    ''' <summary>
    ''' Figure 1: the great circle of each joint plane and its pole, with the slope face when it is defined.
    ''' </summary>
    Public Sub SalvaDisegnoGiaciture(ByVal nomeFile As String, ByVal larghezza As Integer, ByVal altezza As Integer)
        Dim g As Graphics = PreparaFigura(larghezza, altezza, "Piani e poli - proiezione equiareale (Schmidt), emisfero inferiore")

        For i As Integer = 0 To g_numgia - 1
            DisegnaCerchioMassimo(g, Color.FromArgb(140, 0, 70, 170), 1.0F, g_dip(i), g_dipdir(i))
        Next

        If fronte_ok Then
            DisegnaCerchioMassimo(g, Color.Black, 2.5F, g_dip_fronte, g_dipdir_fronte)
            EtichettaPiano(g, "Fr", Color.Black, g_dip_fronte, g_dipdir_fronte)
        End If

        For i As Integer = 0 To g_numgia - 1
            DisegnaPunto(g, Brushes.Red, Proietta(VettorePolo(g_dip(i), g_dipdir(i))), 3.0F)
        Next

        DisegnaReticolo(g)

        DisegnaVoceLegenda(g, 0, 0, SimboloLegenda.Linea, Color.FromArgb(0, 70, 170), String.Format("cerchi massimi dei piani (n = {0})", g_numgia))
        DisegnaVoceLegenda(g, 0, 1, SimboloLegenda.Punto, Color.Red, "poli dei piani")
        If fronte_ok Then
            DisegnaVoceLegenda(g, 0, 2, SimboloLegenda.Linea, Color.Black, String.Format("Fr - fronte: dip = {0:0.#}° ; dipdir = {1:0.#}°", g_dip_fronte, g_dipdir_fronte))
        End If

        SalvaFigura(g, nomeFile)
    End Sub

    ''' <summary>
    ''' Figure 2: the poles of the joint planes, numbered as in the report's table when they are few enough to read.
    ''' </summary>
    Public Sub SalvaDisegnoPoli(ByVal nomeFile As String, ByVal larghezza As Integer, ByVal altezza As Integer)
        Dim g As Graphics = PreparaFigura(larghezza, altezza, "Poli dei piani - proiezione equiareale (Schmidt), emisfero inferiore")

        Dim fnt As New Font("Arial", 9.0F * m_sc, FontStyle.Regular, GraphicsUnit.Pixel)
        For i As Integer = 0 To g_numgia - 1
            Dim p As PointF = Proietta(VettorePolo(g_dip(i), g_dipdir(i)))
            DisegnaPunto(g, Brushes.Red, p, 3.5F)
            ' With more than 30 poles the numbers would cover each other.
            If g_numgia <= 30 Then
                g.DrawString((i + 1).ToString, fnt, Brushes.DarkRed, p.X + 3 * m_sc, p.Y - 12 * m_sc)
            End If
        Next
        fnt.Dispose()

        If fronte_ok Then
            DisegnaTriangolo(g, Brushes.Black, Proietta(VettorePolo(g_dip_fronte, g_dipdir_fronte)), 6.0F)
        End If

        DisegnaReticolo(g)

        Dim riga As Integer = 0
        DisegnaVoceLegenda(g, 0, riga, SimboloLegenda.Punto, Color.Red, String.Format("poli dei piani (n = {0})", g_numgia))
        riga += 1
        If g_numgia > 0 And g_numgia <= 30 Then
            DisegnaVoceLegenda(g, 0, riga, SimboloLegenda.Nessuno, Color.Black, "numero = indice del piano in tabella")
            riga += 1
        End If
        If fronte_ok Then
            DisegnaVoceLegenda(g, 0, riga, SimboloLegenda.Triangolo, Color.Black, String.Format("polo del fronte Fr (dip = {0:0.#}° ; dipdir = {1:0.#}°)", g_dip_fronte, g_dipdir_fronte))
        End If

        SalvaFigura(g, nomeFile)
    End Sub

    ''' <summary>
    ''' Figure 3: the density of the poles in percent of the poles per 1% of the hemisphere's area, counted with a
    ''' cone around each node of a grid over the net, shaded by classes with their contour lines.
    ''' </summary>
    Public Sub SalvaDisegnoDensita(ByVal nomeFile As String, ByVal larghezza As Integer, ByVal altezza As Integer)
        Dim g As Graphics = PreparaFigura(larghezza, altezza, "Densità dei poli - proiezione equiareale (Schmidt), emisfero inferiore")

        ' Counting cone: s_aper is its opening angle when set, otherwise the cone covers 1% of the hemisphere
        ' (1 - cos(semiapertura) = 0.01, a semi-aperture of 8.1°).
        Dim semiApertura As Double
        If s_aper > 0 And s_aper < 180 Then
            semiApertura = s_aper / 2 * Math.PI / 180
        Else
            semiApertura = Math.Acos(0.99)
        End If
        Dim cosCono As Double = Math.Cos(semiApertura)
        Dim areaCono As Double = 1 - cosCono     ' fraction of the hemisphere

        ' Poles as downward unit vectors.
        Dim poli(Math.Max(0, g_numgia - 1))() As Double
        For i As Integer = 0 To g_numgia - 1
            poli(i) = VettorePolo(g_dip(i), g_dipdir(i))
        Next

        ' Density at the nodes of a square grid over the net; a node outside the primitive takes the value of the
        ' primitive's point in its direction, so the contours reach the edge.
        Dim passo As Single = 2.0F * m_sc
        Dim nn As Integer = CInt(Math.Ceiling(2 * m_r / passo))
        Dim x0 As Single = m_cx - m_r
        Dim y0 As Single = m_cy - m_r
        Dim dens(nn, nn) As Double
        Dim densMax As Double = 0
        Dim dirMax As Double() = {0.0, 0.0, -1.0}
        For i As Integer = 0 To nn
            For j As Integer = 0 To nn
                Dim v As Double() = DirezioneDaNet((x0 + i * passo - m_cx) / m_r, -(y0 + j * passo - m_cy) / m_r)
                Dim conta As Integer = 0
                For k As Integer = 0 To g_numgia - 1
                    ' Poles are axes: a pole near the primitive is counted also from the opposite side.
                    If Math.Abs(v(0) * poli(k)(0) + v(1) * poli(k)(1) + v(2) * poli(k)(2)) >= cosCono Then conta += 1
                Next
                If g_numgia > 0 Then dens(i, j) = conta / g_numgia * 100 * 0.01 / areaCono
                If dens(i, j) > densMax Then
                    densMax = dens(i, j)
                    dirMax = v
                End If
            Next
        Next

        ' Classes: nc levels, multiples of a round step, at most 6.
        Dim passoClassi As Double = PassoTondo(densMax / 6)
        Dim nc As Integer = 0
        If densMax > 0 Then nc = Math.Max(1, CInt(Math.Floor(densMax / passoClassi + 0.000000001)))

        Dim primitiva As New GraphicsPath
        primitiva.AddEllipse(m_cx - m_r, m_cy - m_r, 2 * m_r, 2 * m_r)
        g.SetClip(primitiva)

        ' Shading: each grid cell takes the class of the mean of its four nodes.
        For i As Integer = 0 To nn - 1
            For j As Integer = 0 To nn - 1
                Dim media As Double = (dens(i, j) + dens(i + 1, j) + dens(i, j + 1) + dens(i + 1, j + 1)) / 4
                Dim cls As Integer = 0
                If nc > 0 Then cls = Math.Min(nc, CInt(Math.Floor(media / passoClassi + 0.000000001)))
                If cls > 0 Then
                    Dim br As New SolidBrush(ColoreClasse(cls, nc))
                    g.FillRectangle(br, x0 + i * passo, y0 + j * passo, passo + 0.5F, passo + 0.5F)
                    br.Dispose()
                End If
            Next
        Next

        Dim pnIso As New Pen(Color.FromArgb(90, 40, 0), 0.8F * m_sc)
        For c As Integer = 1 To nc
            DisegnaIsolinea(g, pnIso, dens, nn, c * passoClassi, x0, y0, passo)
        Next
        pnIso.Dispose()
        g.ResetClip()
        primitiva.Dispose()

        For i As Integer = 0 To g_numgia - 1
            DisegnaPunto(g, Brushes.Black, Proietta(poli(i)), 1.5F)
        Next

        DisegnaReticolo(g)

        ' Legend: the counting on the left, the classes on the right.
        DisegnaVoceLegenda(g, 0, 0, SimboloLegenda.Nessuno, Color.Black, "densità = % dei poli per 1% dell'area")
        DisegnaVoceLegenda(g, 0, 1, SimboloLegenda.Nessuno, Color.Black, String.Format("cono di conteggio: semiapertura {0:0.0}°", semiApertura * 180 / Math.PI))
        DisegnaVoceLegenda(g, 0, 2, SimboloLegenda.Punto, Color.Black, String.Format("poli (n = {0})", g_numgia))
        If nc > 0 Then
            Dim dipMax As Double, dirPianoMax As Double
            PianoDaPolo(dirMax, dipMax, dirPianoMax)
            DisegnaVoceLegenda(g, 0, 3, SimboloLegenda.Nessuno, Color.Black, String.Format("massimo {0:0.0}% : piano dip = {1:0}° ; dipdir = {2:0}°", densMax, dipMax, dirPianoMax))
            DisegnaVoceLegenda(g, 0.55F, 0, SimboloLegenda.Area, Color.White, String.Format("< {0:0.##}%", passoClassi))
            For c As Integer = 1 To nc
                Dim testo As String
                If c < nc Then
                    testo = String.Format("{0:0.##}% - {1:0.##}%", c * passoClassi, (c + 1) * passoClassi)
                Else
                    testo = String.Format(">= {0:0.##}%", c * passoClassi)
                End If
                ' Up to 6 classes go in two columns of four rows.
                DisegnaVoceLegenda(g, 0.55F + 0.22F * (c \ 4), c Mod 4, SimboloLegenda.Area, ColoreClasse(c, nc), testo)
            Next
        Else
            DisegnaVoceLegenda(g, 0, 3, SimboloLegenda.Nessuno, Color.Black, "nessun polo da contare")
        End If

        SalvaFigura(g, nomeFile)
    End Sub

    ''' <summary>
    ''' Figure 4_(indice+1): the Markland test of the pair D1, D2 of entry indice against the slope face Fr and the
    ''' friction angle f. The critical zone (inside the friction circle and daylighting on the face) is shaded; plane
    ''' sliding on D1 or D2 and wedge sliding along their intersection I are tested and written in the legend.
    ''' </summary>
    Public Sub SalvaDisegnoMarkland(ByVal nomeFile As String, ByVal larghezza As Integer, ByVal altezza As Integer, ByVal indice As Integer)
        Dim phi As Double = g_attrito_markI(indice)
        Dim dipF As Double = g_dip_fronte
        Dim dirF As Double = g_dipdir_fronte
        Dim dip1 As Double = g_dip_markI_1(indice)
        Dim dir1 As Double = g_dipdir_markI_1(indice)
        Dim dip2 As Double = g_dip_markI_2(indice)
        Dim dir2 As Double = g_dipdir_markI_2(indice)

        Dim g As Graphics = PreparaFigura(larghezza, altezza, String.Format("Test di Markland n° {0} - proiezione equiareale (Schmidt), emisfero inferiore", indice + 1))

        ' Friction circle: the lines plunging at phi; steeper lines lie inside it.
        Dim rAttrito As Single = RaggioImmersione(phi)
        Dim cerchioAttrito As New GraphicsPath
        cerchioAttrito.AddEllipse(m_cx - rAttrito, m_cy - rAttrito, 2 * rAttrito, 2 * rAttrito)

        ' Daylight zone: between the face's great circle and the primitive on the face's dip side, where the lines
        ' plunge less than the face in their direction.
        Dim giorno As New GraphicsPath
        giorno.AddLines(PuntiCerchioMassimo(dipF, dirF))
        Dim arco(90) As PointF
        For k As Integer = 0 To 90
            arco(k) = Proietta(VettoreLinea(dirF + 90 - k * 2, 0))
        Next
        giorno.AddLines(arco)
        giorno.CloseFigure()

        Dim critica As New Region(cerchioAttrito)
        critica.Intersect(giorno)
        Dim brCritica As New SolidBrush(Color.FromArgb(90, 255, 165, 0))
        g.FillRegion(brCritica, critica)
        brCritica.Dispose()
        critica.Dispose()
        giorno.Dispose()

        ' Lateral limits of plane sliding.
        Dim pnLimiti As New Pen(Color.Gray, 1.0F * m_sc)
        pnLimiti.DashStyle = DashStyle.Dash
        g.DrawLine(pnLimiti, New PointF(m_cx, m_cy), Proietta(VettoreLinea(dirF - LIMITE_LATERALE, 0)))
        g.DrawLine(pnLimiti, New PointF(m_cx, m_cy), Proietta(VettoreLinea(dirF + LIMITE_LATERALE, 0)))
        pnLimiti.Dispose()

        Dim pn As New Pen(Color.Orange, 2.0F * m_sc)
        g.DrawPath(pn, cerchioAttrito)
        pn.Dispose()
        cerchioAttrito.Dispose()
        Dim fntF As New Font("Arial", 12.0F * m_sc, FontStyle.Italic Or FontStyle.Bold, GraphicsUnit.Pixel)
        ' The label f sits on the friction circle, on the side away from the face.
        Dim pf As PointF = Proietta(VettoreLinea(dirF + 225, phi))
        g.DrawString("f", fntF, Brushes.DarkOrange, pf.X + 2 * m_sc, pf.Y)
        fntF.Dispose()

        DisegnaCerchioMassimo(g, Color.Black, 2.5F, dipF, dirF)
        DisegnaCerchioMassimo(g, Color.Red, 2.0F, dip1, dir1)
        DisegnaCerchioMassimo(g, Color.Blue, 2.0F, dip2, dir2)
        EtichettaPiano(g, "Fr", Color.Black, dipF, dirF)
        EtichettaPiano(g, "D1", Color.Red, dip1, dir1)
        EtichettaPiano(g, "D2", Color.Blue, dip2, dir2)

        ' Dip vectors of D1 and D2, the lines that plane sliding would follow.
        DisegnaQuadrato(g, Brushes.Red, Proietta(VettoreLinea(dir1, dip1)), 4.0F)
        DisegnaQuadrato(g, Brushes.Blue, Proietta(VettoreLinea(dir2, dip2)), 4.0F)

        ' Plane sliding on each plane and wedge sliding along the intersection line.
        Dim planare1 As Boolean = ScivolamentoPlanare(dip1, dir1, phi, dipF, dirF)
        Dim planare2 As Boolean = ScivolamentoPlanare(dip2, dir2, phi, dipF, dirF)
        Dim intersezione As Double() = IntersezionePiani(dip1, dir1, dip2, dir2)
        Dim cuneo As Boolean = False
        Dim trendI As Double, plungeI As Double
        If intersezione IsNot Nothing Then
            TrendPlunge(intersezione, trendI, plungeI)
            cuneo = InZonaCritica(trendI, plungeI, phi, dipF, dirF)
            Dim pI As PointF = Proietta(intersezione)
            DisegnaPunto(g, Brushes.DarkGreen, pI, 5.0F)
            Etichetta(g, "I", Color.DarkGreen, New PointF(pI.X + 9 * m_sc, pI.Y - 10 * m_sc))
        End If

        DisegnaReticolo(g)

        DisegnaVoceLegenda(g, 0, 0, SimboloLegenda.Linea, Color.Orange, String.Format("f - angolo d'attrito = {0:0.#}°", phi))
        DisegnaVoceLegenda(g, 0, 1, SimboloLegenda.Linea, Color.Black, String.Format("Fr - fronte: dip/dipdir = {0:0.#}°/{1:0.#}°", dipF, dirF))
        DisegnaVoceLegenda(g, 0, 2, SimboloLegenda.Area, Color.FromArgb(90, 255, 165, 0), "zona critica")
        DisegnaVoceLegenda(g, 0, 3, SimboloLegenda.LineaTratteggiata, Color.Gray, String.Format("limiti ±{0:0}° dello scivolamento planare", LIMITE_LATERALE))
        DisegnaVoceLegenda(g, 0.45F, 0, SimboloLegenda.Linea, Color.Red, String.Format("D1: dip/dipdir = {0:0.#}°/{1:0.#}° - planare: {2}", dip1, dir1, TestoEsito(planare1)))
        DisegnaVoceLegenda(g, 0.45F, 1, SimboloLegenda.Linea, Color.Blue, String.Format("D2: dip/dipdir = {0:0.#}°/{1:0.#}° - planare: {2}", dip2, dir2, TestoEsito(planare2)))
        If intersezione IsNot Nothing Then
            DisegnaVoceLegenda(g, 0.45F, 2, SimboloLegenda.Punto, Color.DarkGreen, String.Format("I: plunge/trend = {0:0.#}°/{1:0.#}° - cuneo: {2}", plungeI, trendI, TestoEsito(cuneo)))
        Else
            DisegnaVoceLegenda(g, 0.45F, 2, SimboloLegenda.Nessuno, Color.DarkGreen, "I: piani paralleli, nessun cuneo")
        End If
        If planare1 Or planare2 Or cuneo Then
            DisegnaVoceLegenda(g, 0.45F, 3, SimboloLegenda.Nessuno, Color.Red, "SCIVOLAMENTO CINEMATICAMENTE POSSIBILE")
        Else
            DisegnaVoceLegenda(g, 0.45F, 3, SimboloLegenda.Nessuno, Color.DarkGreen, "nessuno scivolamento possibile")
        End If

        SalvaFigura(g, nomeFile)
    End Sub

#End Region

#Region "Verifiche di Markland"

    ' Plane sliding (Markland, Hoek & Bray): the dip vector of the plane lies in the critical zone and its dip
    ' direction is within the lateral limit of the face's.
    Private Function ScivolamentoPlanare(ByVal dip As Double, ByVal dipdir As Double, ByVal phi As Double, ByVal dipF As Double, ByVal dirF As Double) As Boolean
        If Math.Abs(DifferenzaAngoli(dipdir, dirF)) > LIMITE_LATERALE Then Return False
        Return InZonaCritica(dipdir, dip, phi, dipF, dirF)
    End Function

    ' A line slides when it plunges more than the friction angle and less than the face in its own direction, so
    ' that it daylights on the face.
    Private Function InZonaCritica(ByVal trend As Double, ByVal plunge As Double, ByVal phi As Double, ByVal dipF As Double, ByVal dirF As Double) As Boolean
        Return plunge > phi And plunge < ImmersioneApparente(dipF, dirF, trend)
    End Function

    ' Apparent dip in degrees of a plane in the direction trend; negative when the direction points up the plane.
    Private Function ImmersioneApparente(ByVal dip As Double, ByVal dipdir As Double, ByVal trend As Double) As Double
        Dim d As Double = dip * Math.PI / 180
        Dim cosDelta As Double = Math.Cos((trend - dipdir) * Math.PI / 180)
        Return Math.Atan2(Math.Sin(d) * cosDelta, Math.Cos(d)) * 180 / Math.PI
    End Function

    ' Intersection line of two planes as a downward unit vector; Nothing when the planes are parallel.
    Private Function IntersezionePiani(ByVal dip1 As Double, ByVal dir1 As Double, ByVal dip2 As Double, ByVal dir2 As Double) As Double()
        Dim n1 As Double() = VettorePolo(dip1, dir1)
        Dim n2 As Double() = VettorePolo(dip2, dir2)
        Dim v As Double() = {n1(1) * n2(2) - n1(2) * n2(1), n1(2) * n2(0) - n1(0) * n2(2), n1(0) * n2(1) - n1(1) * n2(0)}
        Dim l As Double = Math.Sqrt(v(0) * v(0) + v(1) * v(1) + v(2) * v(2))
        If l < 0.000001 Then Return Nothing
        If v(2) > 0 Then l = -l
        Return {v(0) / l, v(1) / l, v(2) / l}
    End Function

    Private Function TestoEsito(ByVal possibile As Boolean) As String
        If possibile Then Return "possibile"
        Return "no"
    End Function

#End Region

#Region "Proiezione"

    ' Unit vector (east, north, up) of a line given by trend and plunge in degrees, the plunge positive downwards.
    Private Function VettoreLinea(ByVal trend As Double, ByVal plunge As Double) As Double()
        Dim t As Double = trend * Math.PI / 180
        Dim p As Double = plunge * Math.PI / 180
        Return {Math.Cos(p) * Math.Sin(t), Math.Cos(p) * Math.Cos(t), -Math.Sin(p)}
    End Function

    ' Pole of a plane: the downward normal, trend dipdir + 180° and plunge 90° - dip.
    Private Function VettorePolo(ByVal dip As Double, ByVal dipdir As Double) As Double()
        Return VettoreLinea(dipdir + 180, 90 - dip)
    End Function

    ' Trend (0-360°) and plunge of a downward unit vector.
    Private Sub TrendPlunge(ByVal v As Double(), ByRef trend As Double, ByRef plunge As Double)
        plunge = Math.Asin(Math.Min(1.0, -v(2))) * 180 / Math.PI
        trend = Math.Atan2(v(0), v(1)) * 180 / Math.PI
        If trend < 0 Then trend += 360
    End Sub

    ' Dip and dip direction of the plane whose pole is the downward vector v.
    Private Sub PianoDaPolo(ByVal v As Double(), ByRef dip As Double, ByRef dipdir As Double)
        Dim trend As Double, plunge As Double
        TrendPlunge(v, trend, plunge)
        dip = 90 - plunge
        dipdir = trend + 180
        If dipdir >= 360 Then dipdir -= 360
    End Sub

    ' Signed difference a - b of two directions, between -180° and 180°.
    Private Function DifferenzaAngoli(ByVal a As Double, ByVal b As Double) As Double
        Dim d As Double = (a - b) Mod 360
        If d > 180 Then d -= 360
        If d < -180 Then d += 360
        Return d
    End Function

    ' Distance from the centre, in pixels, of the lines plunging at the given angle: equal area,
    ' r = R * sqrt(2) * sin((90° - plunge) / 2) = R * sqrt(1 - sin(plunge)).
    Private Function RaggioImmersione(ByVal plunge As Double) As Single
        Return CSng(m_r * Math.Sqrt(Math.Max(0, 1 - Math.Sin(plunge * Math.PI / 180))))
    End Function

    ' Point of the net of a direction; an upward vector is reversed first (lower hemisphere).
    Private Function Proietta(ByVal v As Double()) As PointF
        Dim l As Double = Math.Sqrt(v(0) * v(0) + v(1) * v(1) + v(2) * v(2))
        Dim e As Double = v(0) / l
        Dim n As Double = v(1) / l
        Dim u As Double = v(2) / l
        If u > 0 Then
            e = -e
            n = -n
            u = -u
        End If
        Dim h As Double = Math.Sqrt(e * e + n * n)
        If h < 0.000000001 Then Return New PointF(m_cx, m_cy)
        ' Equal area: the distance from the centre is sqrt(1 - sin(plunge)) = sqrt(1 + u).
        Dim rho As Double = Math.Sqrt(Math.Max(0, 1 + u))
        Return New PointF(CSng(m_cx + m_r * rho * e / h), CSng(m_cy - m_r * rho * n / h))
    End Function

    ' Direction (downward unit vector) of a point of the net in net units, x east and y north; a point outside the
    ' primitive is taken on the primitive.
    Private Function DirezioneDaNet(ByVal x As Double, ByVal y As Double) As Double()
        Dim rho2 As Double = x * x + y * y
        If rho2 > 1 Then
            Dim l As Double = Math.Sqrt(rho2)
            x /= l
            y /= l
            rho2 = 1
        End If
        If rho2 < 0.000000000001 Then Return {0.0, 0.0, -1.0}
        Dim u As Double = rho2 - 1
        Dim h As Double = Math.Sqrt(Math.Max(0, 1 - u * u))
        Dim rho As Double = Math.Sqrt(rho2)
        Return {h * x / rho, h * y / rho, u}
    End Function

    ' Great circle of a plane, from one end of its strike to the other through its dip vector.
    Private Function PuntiCerchioMassimo(ByVal dip As Double, ByVal dipdir As Double) As PointF()
        Dim s As Double() = VettoreLinea(dipdir - 90, 0)
        Dim d As Double() = VettoreLinea(dipdir, dip)
        Dim pti(90) As PointF
        For k As Integer = 0 To 90
            Dim b As Double = k * 2 * Math.PI / 180
            pti(k) = Proietta({Math.Cos(b) * s(0) + Math.Sin(b) * d(0), Math.Cos(b) * s(1) + Math.Sin(b) * d(1), Math.Cos(b) * s(2) + Math.Sin(b) * d(2)})
        Next
        Return pti
    End Function

#End Region

#Region "Disegno"

    ' A new figure of this size and its Graphics: white background, smoothing, the title, and the place of the net and
    ' of the legend.
    Private Function PreparaFigura(ByVal larghezza As Integer, ByVal altezza As Integer, ByVal titolo As String) As Graphics
        m_bm = New Bitmap(larghezza, altezza)
        Dim g As Graphics = Graphics.FromImage(m_bm)
        g.Clear(Color.White)
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.AntiAlias
        m_sc = Math.Min(larghezza, altezza) / 600.0F
        m_larghezza = larghezza

        Dim fnt As New Font("Arial", 11.0F * m_sc, FontStyle.Bold, GraphicsUnit.Pixel)
        g.DrawString(titolo, fnt, Brushes.Black, 6 * m_sc, 4 * m_sc)
        fnt.Dispose()

        ' The legend takes four rows at the bottom of the figure; the net fills the rest, leaving room for the title
        ' and the direction labels.
        m_leg_riga = 16 * m_sc
        Dim altezzaLegenda As Single = 4 * m_leg_riga + 30 * m_sc
        m_r = Math.Min(larghezza / 2.0F - 45 * m_sc, (altezza - altezzaLegenda - 60 * m_sc) / 2)
        m_cx = larghezza / 2.0F
        m_cy = 42 * m_sc + m_r
        m_leg_y = m_cy + m_r + 26 * m_sc
        Return g
    End Function

    ' Saves the figure as PNG at the path, replacing the file there.
    Private Sub SalvaFigura(ByVal g As Graphics, ByVal nomeFile As String)
        g.Dispose()
        m_bm.Save(nomeFile, ImageFormat.Png)
        m_bm.Dispose()
        m_bm = Nothing
    End Sub

    ' Great circle of a plane with a pen of the given colour and width (scaled).
    Private Sub DisegnaCerchioMassimo(ByVal g As Graphics, ByVal colore As Color, ByVal spessore As Single, ByVal dip As Double, ByVal dipdir As Double)
        Dim pn As New Pen(colore, spessore * m_sc)
        g.DrawLines(pn, PuntiCerchioMassimo(dip, dipdir))
        pn.Dispose()
    End Sub

    ' Primitive, centre, ticks every 10°, the North mark and the labels of the other directions.
    Private Sub DisegnaReticolo(ByVal g As Graphics)
        Dim pn As New Pen(Color.Black, 1.5F * m_sc)
        g.DrawEllipse(pn, m_cx - m_r, m_cy - m_r, 2 * m_r, 2 * m_r)
        pn.Width = 1.0F * m_sc
        g.DrawLine(pn, m_cx - 6 * m_sc, m_cy, m_cx + 6 * m_sc, m_cy)
        g.DrawLine(pn, m_cx, m_cy - 6 * m_sc, m_cx, m_cy + 6 * m_sc)
        For a As Integer = 0 To 350 Step 10
            Dim lung As Single = 5 * m_sc
            If a Mod 90 = 0 Then lung = 10 * m_sc
            Dim s As Single = CSng(Math.Sin(a * Math.PI / 180))
            Dim c As Single = CSng(Math.Cos(a * Math.PI / 180))
            g.DrawLine(pn, m_cx + m_r * s, m_cy - m_r * c, m_cx + (m_r + lung) * s, m_cy - (m_r + lung) * c)
        Next
        pn.Dispose()

        ' North: an arrow head above the primitive with the letter N.
        Dim freccia As PointF() = {New PointF(m_cx, m_cy - m_r - 22 * m_sc), New PointF(m_cx - 5 * m_sc, m_cy - m_r - 11 * m_sc), New PointF(m_cx + 5 * m_sc, m_cy - m_r - 11 * m_sc)}
        g.FillPolygon(Brushes.Black, freccia)
        Dim fnt As New Font("Arial", 13.0F * m_sc, FontStyle.Bold, GraphicsUnit.Pixel)
        g.DrawString("N", fnt, Brushes.Black, m_cx + 7 * m_sc, m_cy - m_r - 28 * m_sc)
        fnt.Dispose()

        fnt = New Font("Arial", 10.0F * m_sc, FontStyle.Regular, GraphicsUnit.Pixel)
        Dim fmt As New StringFormat
        fmt.Alignment = StringAlignment.Near
        fmt.LineAlignment = StringAlignment.Center
        g.DrawString("90°", fnt, Brushes.Black, m_cx + m_r + 12 * m_sc, m_cy, fmt)
        fmt.Alignment = StringAlignment.Far
        g.DrawString("270°", fnt, Brushes.Black, m_cx - m_r - 12 * m_sc, m_cy, fmt)
        fmt.Alignment = StringAlignment.Center
        fmt.LineAlignment = StringAlignment.Near
        g.DrawString("180°", fnt, Brushes.Black, m_cx, m_cy + m_r + 11 * m_sc, fmt)
        fmt.Dispose()
        fnt.Dispose()
    End Sub

    ' A legend row: the column starts at the given fraction of the width, rows count from 0; a symbol in the
    ' given colour and its text.
    Private Sub DisegnaVoceLegenda(ByVal g As Graphics, ByVal colonna As Single, ByVal riga As Integer, ByVal simbolo As SimboloLegenda, ByVal colore As Color, ByVal testo As String)
        Dim x As Single = 10 * m_sc + colonna * m_larghezza
        Dim y As Single = m_leg_y + riga * m_leg_riga
        Dim ym As Single = y + m_leg_riga / 2
        Select Case simbolo
            Case SimboloLegenda.Linea, SimboloLegenda.LineaTratteggiata
                Dim pn As New Pen(colore, 2.0F * m_sc)
                If simbolo = SimboloLegenda.LineaTratteggiata Then
                    pn.Width = 1.0F * m_sc
                    pn.DashStyle = DashStyle.Dash
                End If
                g.DrawLine(pn, x, ym, x + 18 * m_sc, ym)
                pn.Dispose()
            Case SimboloLegenda.Punto
                Dim br As New SolidBrush(colore)
                DisegnaPunto(g, br, New PointF(x + 9 * m_sc, ym), 3.5F)
                br.Dispose()
            Case SimboloLegenda.Triangolo
                Dim br As New SolidBrush(colore)
                DisegnaTriangolo(g, br, New PointF(x + 9 * m_sc, ym), 6.0F)
                br.Dispose()
            Case SimboloLegenda.Area
                Dim br As New SolidBrush(colore)
                g.FillRectangle(br, x + 2 * m_sc, ym - 5 * m_sc, 14 * m_sc, 10 * m_sc)
                br.Dispose()
                g.DrawRectangle(Pens.Gray, x + 2 * m_sc, ym - 5 * m_sc, 14 * m_sc, 10 * m_sc)
        End Select

        Dim fnt As New Font("Arial", 11.0F * m_sc, FontStyle.Regular, GraphicsUnit.Pixel)
        Dim br2 As New SolidBrush(If(simbolo = SimboloLegenda.Nessuno, colore, Color.Black))
        Dim fmt As New StringFormat
        fmt.LineAlignment = StringAlignment.Center
        Dim xt As Single = x + 24 * m_sc
        If simbolo = SimboloLegenda.Nessuno Then xt = x
        g.DrawString(testo, fnt, br2, xt, ym, fmt)
        fmt.Dispose()
        br2.Dispose()
        fnt.Dispose()
    End Sub

    ' Label of a plane beside the point of its dip vector, on the outer side.
    Private Sub EtichettaPiano(ByVal g As Graphics, ByVal testo As String, ByVal colore As Color, ByVal dip As Double, ByVal dipdir As Double)
        Dim p As PointF = Proietta(VettoreLinea(dipdir, dip))
        Dim a As Double = dipdir * Math.PI / 180
        Etichetta(g, testo, colore, New PointF(CSng(p.X + 13 * m_sc * Math.Sin(a)), CSng(p.Y - 13 * m_sc * Math.Cos(a))))
    End Sub

    ' Bold label centred on p, on a light backing so that the lines below do not hide it.
    Private Sub Etichetta(ByVal g As Graphics, ByVal testo As String, ByVal colore As Color, ByVal p As PointF)
        Dim fnt As New Font("Arial", 12.0F * m_sc, FontStyle.Bold, GraphicsUnit.Pixel)
        Dim misura As SizeF = g.MeasureString(testo, fnt)
        Dim fondo As New SolidBrush(Color.FromArgb(200, 255, 255, 255))
        g.FillRectangle(fondo, p.X - misura.Width / 2, p.Y - misura.Height / 2, misura.Width, misura.Height)
        fondo.Dispose()
        Dim br As New SolidBrush(colore)
        Dim fmt As New StringFormat
        fmt.Alignment = StringAlignment.Center
        fmt.LineAlignment = StringAlignment.Center
        g.DrawString(testo, fnt, br, p.X, p.Y, fmt)
        fmt.Dispose()
        br.Dispose()
        fnt.Dispose()
    End Sub

    Private Sub DisegnaPunto(ByVal g As Graphics, ByVal br As Brush, ByVal p As PointF, ByVal raggio As Single)
        Dim r As Single = raggio * m_sc
        g.FillEllipse(br, p.X - r, p.Y - r, 2 * r, 2 * r)
    End Sub

    Private Sub DisegnaQuadrato(ByVal g As Graphics, ByVal br As Brush, ByVal p As PointF, ByVal lato2 As Single)
        Dim r As Single = lato2 * m_sc
        g.FillRectangle(br, p.X - r, p.Y - r, 2 * r, 2 * r)
    End Sub

    Private Sub DisegnaTriangolo(ByVal g As Graphics, ByVal br As Brush, ByVal p As PointF, ByVal raggio As Single)
        Dim r As Single = raggio * m_sc
        g.FillPolygon(br, {New PointF(p.X, p.Y - r), New PointF(p.X - r * 0.87F, p.Y + r / 2), New PointF(p.X + r * 0.87F, p.Y + r / 2)})
    End Sub

    ' Smallest round step (1, 2, 2.5 or 5 times a power of ten) not below the given value.
    Private Function PassoTondo(ByVal minimo As Double) As Double
        If minimo <= 0 Then Return 1
        Dim p As Double = Math.Pow(10, Math.Floor(Math.Log10(minimo)))
        For Each m As Double In {1.0, 2.0, 2.5, 5.0, 10.0}
            If m * p >= minimo Then Return m * p
        Next
        Return 10 * p
    End Function

    ' Colour of density class c of nc, from light yellow to dark red.
    Private Function ColoreClasse(ByVal c As Integer, ByVal nc As Integer) As Color
        Dim t As Double = 0
        If nc > 1 Then t = (c - 1) / (nc - 1)
        If t < 0.5 Then
            Return Interpola(Color.FromArgb(255, 245, 150), Color.FromArgb(250, 150, 40), t * 2)
        Else
            Return Interpola(Color.FromArgb(250, 150, 40), Color.FromArgb(170, 10, 10), t * 2 - 1)
        End If
    End Function

    Private Function Interpola(ByVal a As Color, ByVal b As Color, ByVal t As Double) As Color
        Return Color.FromArgb(CInt(a.R + (CInt(b.R) - a.R) * t), CInt(a.G + (CInt(b.G) - a.G) * t), CInt(a.B + (CInt(b.B) - a.B) * t))
    End Function

    ' Contour line of the node values v at the given level (marching squares): in each grid cell the crossings of
    ' the level on its four sides are joined in pairs.
    Private Sub DisegnaIsolinea(ByVal g As Graphics, ByVal pn As Pen, ByVal v(,) As Double, ByVal nn As Integer, ByVal livello As Double, ByVal x0 As Single, ByVal y0 As Single, ByVal passo As Single)
        Dim pti(3) As PointF
        Dim ci() As Integer = {0, 1, 1, 0, 0}
        Dim cj() As Integer = {0, 0, 1, 1, 0}
        For i As Integer = 0 To nn - 1
            For j As Integer = 0 To nn - 1
                Dim np As Integer = 0
                ' Sides taken in turn around the cell: (0,0)-(1,0), (1,0)-(1,1), (1,1)-(0,1), (0,1)-(0,0).
                For s As Integer = 0 To 3
                    Dim va As Double = v(i + ci(s), j + cj(s))
                    Dim vb As Double = v(i + ci(s + 1), j + cj(s + 1))
                    If (va >= livello) <> (vb >= livello) Then
                        Dim t As Double = (livello - va) / (vb - va)
                        pti(np) = New PointF(CSng(x0 + (i + ci(s) + (ci(s + 1) - ci(s)) * t) * passo), CSng(y0 + (j + cj(s) + (cj(s + 1) - cj(s)) * t) * passo))
                        np += 1
                    End If
                Next
                If np >= 2 Then g.DrawLine(pn, pti(0), pti(1))
                If np = 4 Then g.DrawLine(pn, pti(2), pti(3))
            Next
        Next
    End Sub

#End Region

End Module
