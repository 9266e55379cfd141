Module ModuleStabilita2D

    ''' <summary>
    ''' The vertices of the 2D section of plane failure with a tension crack, from the st2d_ data (lengths in cm,
    ''' angles in degrees): pa the toe at the origin, pb the crest of the face (height st2d_H, face inclined st2d_inc_fr),
    ''' pc the top of the tension crack on the upper surface (inclined st2d_inc_psup from the crest), pd the bottom of
    ''' the crack, st2d_Z below pc, on the sliding plane that leaves the toe at st2d_inc_psci. The block lies at x ≥ 0.
    ''' </summary>
    Public Sub calcolaPunti2D(ByRef pa As G2dPunto, ByRef pb As G2dPunto, ByRef pc As G2dPunto, ByRef pd As G2dPunto, ByRef nv As Integer)
        Dim tanFronte As Double = Math.Tan(st2d_inc_fr * Math.PI / 180)
        Dim tanSup As Double = Math.Tan(st2d_inc_psup * Math.PI / 180)
        Dim tanSci As Double = Math.Tan(st2d_inc_psci * Math.PI / 180)

        pa = New G2dPunto(0.0, 0.0)
        pb = New G2dPunto(st2d_H / tanFronte, st2d_H)
        ' The crack stands where the upper surface is st2d_Z above the sliding plane.
        Dim xc As Double = (st2d_H - st2d_Z - pb.x * tanSup) / (tanSci - tanSup)
        pc = New G2dPunto(xc, st2d_H + (xc - pb.x) * tanSup)
        pd = New G2dPunto(xc, xc * tanSci)
        nv = 4
    End Sub

    ''' <summary>
    ''' The 2D section of plane failure drawn from calcolaPunti2D's vertices: the rock mass below the slope and the sliding
    ''' block (sez), the dimensions of the face height, the crack depth and the water height (quote), the water in the
    ''' crack and its pressure along the sliding plane (acqua), and the external force on the face when one is set (forza).
    ''' </summary>
    Public Sub DisegnaStab2D(ByVal dis As ICadDisegno, ByVal sez As Boolean, ByVal quote As Boolean, ByVal acqua As Boolean, ByVal forza As Boolean)
        Dim pa, pb, pc, pd As G2dPunto
        Dim nv As Integer
        calcolaPunti2D(pa, pb, pc, pd, nv)

        ' The drawing reaches a quarter of the section's width beyond the toe and the crack.
        Dim margine As Double = Math.Max(pc.x - pa.x, pc.y - pa.y) * 0.25
        Dim alt As Single = System.Convert.ToSingle(margine * 0.12)
        Dim stt As CadStileTesto = dis.Stili.AggiungiStileTesto(alt, "Arial", True)
        stt.DimensioniStile = Cad.DimensioniStile.Modello

        If sez Then
            ' The rock mass: from beyond the toe, up the face, along the upper surface past the crack, and down.
            Dim tanSup As Double = Math.Tan(st2d_inc_psup * Math.PI / 180)
            Dim pFine As New G2dPunto(pc.x + margine, pc.y + margine * tanSup)
            Dim fondo As Double = pa.y - margine
            Dim roccia As New G2dPoligono
            roccia.Aggiungi(New G2dPunto(pa.x - margine, pa.y))
            roccia.Aggiungi(pa)
            roccia.Aggiungi(pb)
            roccia.Aggiungi(pc)
            roccia.Aggiungi(pFine)
            roccia.Aggiungi(New G2dPunto(pFine.x, fondo))
            roccia.Aggiungi(New G2dPunto(pa.x - margine, fondo))
            dis.AggiungiPoligono(roccia, "", Color.LightGray)

            ' The sliding block, outlined over the mass.
            Dim blocco As New G2dPoligono
            blocco.Aggiungi(pa)
            blocco.Aggiungi(pb)
            blocco.Aggiungi(pc)
            blocco.Aggiungi(pd)
            dis.AggiungiPoligono(blocco, "", Color.SandyBrown)
            dis.AggiungiSegmento(pa, pd, "", Color.Red)
            dis.AggiungiSegmento(pc, pd, "", Color.Red)
        End If

        If acqua AndAlso st2d_Zw > 0 Then
            ' Water stands in the crack up to st2d_Zw above its bottom; its pressure falls linearly to zero at the toe.
            Dim hw As Double = Math.Min(st2d_Zw, pc.y - pd.y)
            Dim pw As New G2dPunto(pd.x, pd.y + hw)
            dis.AggiungiSegmento(pd, pw, "", Color.Blue)
            Dim n As New G2dVettore(Math.Sin(st2d_inc_psci * Math.PI / 180), -Math.Cos(st2d_inc_psci * Math.PI / 180))
            n.Modulo = hw * 0.5
            Dim pressione As New G2dPoligono
            pressione.Aggiungi(pa)
            pressione.Aggiungi(pd)
            pressione.Aggiungi(pd + n)
            dis.AggiungiPoligono(pressione, "", Color.LightBlue)
            dis.AggiungiTesto(pw, "Zw", 0.0, G2d.Allineamento.SopraCentro, "", Color.Blue)
        End If

        If quote Then
            Dim d As Double = margine * 0.4
            dis.AggiungiQuota(pa, New G2dPunto(pa.x, pb.y), New G2dPunto(pa.x - d, (pa.y + pb.y) * 0.5), Cad.TipoQuota.Verticale,
                              String.Format("H = {0:N2} [m]", (pb.y - pa.y) / 100.0), G2d.Allineamento.SopraCentro, "", Color.Black)
            dis.AggiungiQuota(pc, pd, New G2dPunto(pc.x + d, (pc.y + pd.y) * 0.5), Cad.TipoQuota.Verticale,
                              String.Format("Z = {0:N2} [m]", (pc.y - pd.y) / 100.0), G2d.Allineamento.SopraCentro, "", Color.Black)
            dis.AggiungiTesto(New G2dPunto(pa.x + d, pa.y), String.Format("{0}°", st2d_inc_psci), 0.0, G2d.Allineamento.SottoCentro, "", Color.Red)
            dis.AggiungiTesto(G2d.PuntoMedio(pa, pb), String.Format("{0}°", st2d_inc_fr), 0.0, G2d.Allineamento.Centrato, "", Color.Black)
        End If

        If forza AndAlso st2d_f Then
            ' The force acts on the face at st2d_f_inc from the horizontal, pushing into the slope.
            Dim dir As New G2dVettore(Math.Cos(st2d_f_inc * Math.PI / 180), Math.Sin(st2d_f_inc * Math.PI / 180))
            dir.Modulo = margine
            Dim pm As G2dPunto = G2d.PuntoMedio(pa, pb)
            dis.AggiungiSegmento(pm - dir, pm, "", Color.DarkGreen)
            dis.AggiungiTesto(pm - dir, "F", 0.0, G2d.Allineamento.SopraCentro, "", Color.DarkGreen)
        End If
    End Sub

End Module
