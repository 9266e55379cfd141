' Builds a two-dimensional rockfall model from the module-level cm_ arrays, runs it, and draws the
' slope, forest, barriers, release zones, boulders, trajectories and result diagrams into a CAD
' drawing. CalcolaTraiettorie copies the profile vertices (cm_vrs_*), terrains, forests, barriers
' and release zones into a GeoCadutaMassi2D model and stores the result in the shared cm_cin_rm;
' EseguiCalcolo runs it inside a modal progress dialog. Every drawing routine that shows results
' reads cm_cin_rm and returns at once while it is Nothing, so a calculation must succeed before
' trajectories or diagrams appear. MassimiVers gives the bounding box of the profile, and most
' routines scale text heights, line widths and dimension offsets from it. Model lengths are
' divided by 100 to label metres and energies by 1000 to label kJ.
Imports OmniaIS

Module ModuleCadutaMassi

#Region "Costanti"
  ' fuori program per problemi accur. (MODIFICARE QUI PER RIASSEGNARE UNA VAR. ESTERNAE CONDIVISIBILE)

  Private Const NULLOPERSCIVOLA As Double = 0.00001 'NO
  Private Const NULLOPERRIMBALZO As Double = 0.000000001 'NO
  Private Const NULLOPERTRAIETTORIA As Double = 0.0 'NO

#End Region

#Region "Layer"

  ''' <summary>
  ''' Creates each layer only when the drawing lacks it, so calling this again neither duplicates
  ''' layers nor resets the flags of layers already present. Versante, masso and barriere are made
  ''' selectable, trappable and readable; every other layer here is created non-selectable.
  ''' </summary>
  Public Sub PreparaLayerMinicad(ByVal dis As ICadDisegno)
    If Not (dis.Livelli.Contiene("Versante_r")) Then
      dis.Livelli.Crea("Versante_r", False)
      dis.Livelli.StatoSelezionabile("Versante_r") = False
    End If
    If Not (dis.Livelli.Contiene("Versante")) Then
      dis.Livelli.Crea("Versante", False)
      dis.Livelli.StatoSelezionabile("Versante") = True
      dis.Livelli.StatoIntrappolabile("Versante") = True
      dis.Livelli.StatoLeggibile("Versante") = True
    End If
    If Not (dis.Livelli.Contiene("Foresta")) Then
      dis.Livelli.Crea("Foresta", False)
      dis.Livelli.StatoSelezionabile("Foresta") = False
    End If
    If Not (dis.Livelli.Contiene("info1")) Then
      dis.Livelli.Crea("info1", False)
      dis.Livelli.StatoSelezionabile("info1") = False
    End If
    If Not (dis.Livelli.Contiene("Temp1")) Then
      dis.Livelli.Crea("Temp1", False)
      dis.Livelli.StatoSelezionabile("Temp1") = False
    End If
    If Not (dis.Livelli.Contiene("masso")) Then
      dis.Livelli.Crea("masso", False)
      dis.Livelli.StatoSelezionabile("masso") = True
      dis.Livelli.StatoIntrappolabile("masso") = True
      dis.Livelli.StatoLeggibile("masso") = True
    End If
    If Not (dis.Livelli.Contiene("barriere")) Then
      dis.Livelli.Crea("barriere", False)
      dis.Livelli.StatoSelezionabile("barriere") = True
      dis.Livelli.StatoIntrappolabile("barriere") = True
      dis.Livelli.StatoLeggibile("barriere") = True
    End If
    If Not (dis.Livelli.Contiene("Traiettoria")) Then
      dis.Livelli.Crea("Traiettoria", False)
      dis.Livelli.StatoSelezionabile("Traiettoria") = False
    End If
    If Not (dis.Livelli.Contiene("TraiettoriaTR")) Then
      dis.Livelli.Crea("TraiettoriaTR", False)
      dis.Livelli.StatoSelezionabile("TraiettoriaTR") = False
    End If
  End Sub

#End Region

#Region "Disegni"


#Region "Terreni"

  ''' <summary>
  ''' With seg False the whole profile is one light-gray polyline; with seg True each edge becomes
  ''' its own segment, coloured by the terrain of its left vertex.
  ''' </summary>
  Public Sub DisegnaProfilo(ByVal dis As ICadDisegno, ByVal seg As Boolean)
    dis.Stili.AttivaStileTratto(0)
    If Not (seg) Then
      'ANCHE SEGMENTATO DAL TIPO DI TERRENO
      Dim pol As New G2dPolilinea(cm_vrs_VertNum)
      For j As Integer = 0 To cm_vrs_VertNum - 1
        pol.Vertice(j) = New G2dPunto(cm_vrs_VertX(j), cm_vrs_VertZ(j))
      Next
      dis.AggiungiPolilinea(pol, "", Color.LightGray)
    Else
      ' N vertices give N - 1 edges, and edge j takes its colour from the terrain index stored on
      ' vertex j, so the terrain index of the last vertex is not drawn. TerrenoUsato and
      ' ForestaUsata follow the same left-vertex rule.
      For j As Integer = 0 To cm_vrs_VertNum - 2
        Dim p0 As New G2dPunto(cm_vrs_VertX(j), cm_vrs_VertZ(j))
        Dim p1 As New G2dPunto(cm_vrs_VertX(j + 1), cm_vrs_VertZ(j + 1))
        dis.AggiungiSegmento(p0, p1, "", cm_ter_colr(cm_vrs_PunTer(j)))
      Next
    End If
  End Sub

  ''' <summary>
  ''' Each barrier is a straight segment from (X0, Z0) to (X1, Z1), all in the single colour
  ''' cm_col_bar.
  ''' </summary>
  Public Sub DisegnaBarriere(ByVal dis As ICadDisegno)
    dis.Stili.AttivaStileTratto(0)
    For j As Integer = 0 To cm_bar_num - 1
      dis.AggiungiSegmento(New G2dPunto(cm_bar_X0(j), cm_bar_Z0(j)), New G2dPunto(cm_bar_X1(j), cm_bar_Z1(j)), "", cm_col_bar)
    Next
  End Sub

  ''' <summary>
  ''' Release zones are drawn as black segments from (X0, Z0) to (X1, Z1) whatever their type, while
  ''' the model built by the third Imposta overload ignores X1 and Z1 for a point zone (type 0).
  ''' </summary>
  Public Sub DisegnaDisgaggi(ByVal dis As ICadDisegno)
    dis.Stili.AttivaStileTratto(0)
    For j As Integer = 0 To cm_zd_nro - 1
      dis.AggiungiSegmento(New G2dPunto(cm_zd_X0(j), cm_zd_Z0(j)), New G2dPunto(cm_zd_X1(j), cm_zd_Z1(j)), "", Color.Black)
    Next
  End Sub

#End Region

#Region "Disegni Versante"

  ''' <summary>
  ''' Draws, in this order, a hatched ground body under the profile, the slope element and, when qf
  ''' is set, an overall width and height dimension. With attL set the ground body goes to layer
  ''' Versante_r and the rest to Versante, each only if that layer exists; otherwise everything
  ''' lands on the active layer. coet scales the dimension text.
  ''' </summary>
  Public Sub DisegnaVersante(ByVal dis As ICadDisegno, ByVal td As Integer, ByVal qf As Boolean, ByVal attL As Boolean, ByVal coet As Single)
    If attL AndAlso dis.Livelli.Contiene("Versante_r") Then dis.Livelli.Attiva("Versante_r")

    'MASSIMI
    Dim Xmx As Double, Xmi As Double, Zmx As Double, Zmi As Double
    MassimiVers(Xmx, Zmx, Xmi, Zmi)
    ' Gap in model units between the bounding box and the dimension lines.
    Dim distSp As Double = 100.0 'MODIFICARE QUI PER RIASSEGNARE UNA VAR. ESTERNAE CONDIVISIBILE

    'TEMP1
    Dim ste As CadStileRetino = dis.Stili.AggiungiStileRetino(True)
    ste.UsaRiempimento = True
    ste.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
    ste.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.Diagonali
    ste.Riempimento.MotivoColore = Color.Gray

    ' The ground body is the profile followed by a box closing it from below: across to Xmx at the
    ' last vertex's height, down to 100 units under the lowest point, back to Xmi, up to the first
    ' vertex's height, then vertex 0 again to close. For a profile from (0, 500) to (1000, 0) this
    ' appends (1000, 0), (1000, -100), (0, -100), (0, 500) and (0, 500), so repeated points are
    ' expected.
    Dim polTmp1 As New G2dPoligono
    Dim sptmp1 As Double = 100.0 'MODIFICARE QUI PER RIASSEGNARE UNA VAR. ESTERNAE CONDIVISIBILE
    For j As Integer = 0 To cm_vrs_VertNum - 1
      polTmp1.Aggiungi(New G2dPunto(cm_vrs_VertX(j), cm_vrs_VertZ(j)))
    Next
    polTmp1.Aggiungi(New G2dPunto(Xmx, polTmp1.Vertice(cm_vrs_VertNum - 1).y))
    polTmp1.Aggiungi(New G2dPunto(Xmx, Zmi - sptmp1))
    polTmp1.Aggiungi(New G2dPunto(Xmi, Zmi - sptmp1))
    polTmp1.Aggiungi(New G2dPunto(Xmi, polTmp1.Vertice(0).y))
    polTmp1.Aggiungi(polTmp1.Vertice(0))
    dis.AggiungiPoligono(polTmp1, "", Color.LightGray)

    'VERSANTE
    If attL AndAlso dis.Livelli.Contiene("Versante") Then dis.Livelli.Attiva("Versante")
    ' Added after the hatch so that, with attL set, it lands on layer Versante; td and coet are
    ' passed through unchanged.
    dis.AggiungiElemento(New PrxVersante(td, True, coet))

    'QUOTA
    If qf Then
      Dim stq As CadStileQuota
      'SCALA
      Dim sc As Single = System.Convert.ToSingle(Math.Max(Xmx - Xmi, Zmx - Zmi) / 100)
      sc = Math.Max(coet * sc, 0.01)
      stq = dis.Stili.AggiungiStileQuota(sc, "Arial", True)
      stq.DimensioniStile = Cad.DimensioniStile.Modello

      stq.UsaSfondoTesto = True
      stq.UsaBordoTesto = True
      stq.TrattoBordoTesto.Spessore = 0.01
      stq.RiempimentoBordoTesto.Tipo = CadDatiTinta.TipoRetino.Solido
      stq.RiempimentoBordoTesto.Colore = Color.Black
      stq.RiempimentoSfondoTesto.Tipo = CadDatiTinta.TipoRetino.Solido
      stq.RiempimentoSfondoTesto.Colore = Color.WhiteSmoke
      ' Text sits half a scale unit away from the dimension line.
      stq.DistanzaTestoLinea = sc * 0.5
      'QUOTA ORIZZONTALE INFERIORE
      Dim p1 As New G2dPunto(Xmi, Zmi - distSp)
      Dim p2 As New G2dPunto(Xmx, Zmi - distSp)
      Dim pm As New G2dPunto((Xmi + Xmx) * 0.5, Zmi - 2.0 * distSp)
      Dim quod As String = String.Format("{0:N2} [m]", (Xmx - Xmi) / 100.0)
      dis.AggiungiQuota(p1, p2, pm, Cad.TipoQuota.Orizzontale, quod, G2d.Allineamento.SottoCentro, "", Color.Black)

      'QUOTA VERTICALE SINISTRA
      p1 = New G2dPunto(Xmi, Zmx)
      p2 = New G2dPunto(Xmi, Zmi)
      pm = New G2dPunto(Xmi - distSp, (Zmi + Zmx) * 0.5)
      quod = String.Format("{0:N2} [m]", (Zmx - Zmi) / 100.0)
      dis.AggiungiQuota(p1, p2, pm, Cad.TipoQuota.Verticale, quod, G2d.Allineamento.SopraCentro, "", Color.Black)
    End If
  End Sub

  ''' <summary>
  ''' For each edge whose forest, taken from the left vertex, has a positive height cm_for_hz, fills
  ''' a strip of that constant vertical thickness above the edge; zero or negative heights mean no
  ''' forest and are skipped. Edge (0, 100)-(200, 50) with height 30 gives the quadrilateral (0,
  ''' 100), (200, 50), (200, 80), (0, 130).
  ''' </summary>
  Public Sub DisegnaForesta(ByVal dis As ICadDisegno, ByVal attL As Boolean)
    If attL AndAlso dis.Livelli.Contiene("Foresta") Then dis.Livelli.Attiva("Foresta")
    For j As Integer = 0 To cm_vrs_VertNum - 2
      Dim zy As Double = cm_for_hz(cm_vrs_PunFor(j)) 'hz
      If zy <= 0.0 Then Continue For
      Dim p0 As New G2dPunto(cm_vrs_VertX(j), cm_vrs_VertZ(j))
      Dim p1 As New G2dPunto(cm_vrs_VertX(j + 1), cm_vrs_VertZ(j + 1))
      Dim pol As New G2dPoligono(4)
      pol.Vertice(0) = p0
      pol.Vertice(1) = p1
      pol.Vertice(2) = p1.Traslato(0.0, zy)
      pol.Vertice(3) = p0.Traslato(0.0, zy)
      dis.AggiungiPoligono(pol, String.Empty, cm_for_colr(cm_vrs_PunFor(j)), 1, 0)
    Next
  End Sub

  ''' <summary>
  ''' Returns the bounding box of the profile vertices through the ByRef arguments in the order
  ''' Xmax, Zmax, Xmin, Zmin. The values start from vertex 0, so at least one vertex is required;
  ''' the loop reads vertex 0 again, which changes nothing.
  ''' </summary>
  Public Sub MassimiVers(ByRef Xmax As Double, ByRef Zmax As Double, ByRef Xmin As Double, ByRef Zmin As Double)
    Xmax = cm_vrs_VertX(0)
    Zmax = cm_vrs_VertZ(0)
    Xmin = cm_vrs_VertX(0)
    Zmin = cm_vrs_VertZ(0)
    For j As Integer = 0 To cm_vrs_VertNum - 1
      Xmax = Math.Max(Xmax, cm_vrs_VertX(j))
      Zmax = Math.Max(Zmax, cm_vrs_VertZ(j))
      Xmin = Math.Min(Xmin, cm_vrs_VertX(j))
      Zmin = Math.Min(Zmin, cm_vrs_VertZ(j))
    Next
  End Sub

#End Region

#Region "Disegni SegmentoSelezionato"

  ''' <summary>
  ''' Highlights one profile edge on the active layer. The layer is emptied first, so the previous
  ''' highlight disappears even when ind is out of range; valid indices run from 0 to cm_vrs_VertNum
  ''' - 2, one per edge. The edge keeps its terrain colour and is drawn after a newly added stroke
  ''' style.
  ''' </summary>
  Public Sub DisegnaSegSel(ByVal dis As ICadDisegno, ByVal ind As Integer)
    dis.SvuotaLivelloAttivo()
    If (ind < 0) Then Exit Sub
    If (ind >= cm_vrs_VertNum - 1) Then Exit Sub
    Dim p0 As New G2dPunto(cm_vrs_VertX(ind), cm_vrs_VertZ(ind))
    Dim p1 As New G2dPunto(cm_vrs_VertX(ind + 1), cm_vrs_VertZ(ind + 1))
    dis.Stili.AggiungiStileTratto(1, True)
    dis.AggiungiSegmento(p0, p1, "", cm_ter_colr(cm_vrs_PunTer(ind)))
  End Sub

#End Region

#Region "Disegni InfoTerreni"

  ''' <summary>
  ''' Labels every edge with the description and the Rn, Rt, Delta, Mu and S values of the terrain
  ''' of its left vertex. Each label is placed at the edge midpoint, 10 units lower.
  ''' </summary>
  Public Sub DisegnaInfoTer(ByVal dis As ICadDisegno)
    'MASSIMI
    Dim Xmx As Double, Xmi As Double, Zmx As Double, Zmi As Double
    MassimiVers(Xmx, Zmx, Xmi, Zmi)

    'ALTEZZA TESTI
    Dim alt As Single
    ' The label height is the larger bounding-box side over 150, floored at 0.01; a 3000-unit
    ' profile gets 20-unit text.
    alt = System.Convert.ToSingle(Math.Max(Xmx - Xmi, Zmx - Zmi) / 150)
    alt = Math.Max(alt, 0.01)

    'STILESTESTO
    Dim StiTes As CadStileTesto
    StiTes = dis.Stili.AggiungiStileTesto(alt, "Arial", True)
    StiTes.DimensioniStile = Cad.DimensioniStile.Modello
    StiTes.UsaSfondo = True
    StiTes.UsaBordo = True
    StiTes.TrattoBordo.Spessore = 0.01
    StiTes.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Solido
    StiTes.RiempimentoBordo.Colore = Color.Black
    StiTes.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Solido
    StiTes.RiempimentoSfondo.Colore = Color.WhiteSmoke

    For j As Integer = 0 To cm_vrs_VertNum - 2
      Dim p0 As New G2dPunto(cm_vrs_VertX(j), cm_vrs_VertZ(j))
      Dim p1 As New G2dPunto(cm_vrs_VertX(j + 1), cm_vrs_VertZ(j + 1))
      Dim pm As G2dPunto = G2d.PuntoMedio(p0, p1)
      Dim txt As String = (cm_ter_desc(cm_vrs_PunTer(j)) & vbCrLf & _
                           "- Rn = " & cm_ter_Rn(cm_vrs_PunTer(j)).ToString & vbCrLf & _
                           "- Rt = " & cm_ter_Rt(cm_vrs_PunTer(j)).ToString & vbCrLf & _
                           "- Delta = " & cm_ter_De(cm_vrs_PunTer(j)).ToString & vbCrLf & _
                           "- Mu = " & cm_ter_Mu(cm_vrs_PunTer(j)).ToString & vbCrLf & _
                           "- S = " & cm_ter_Sr(cm_vrs_PunTer(j)).ToString)
      dis.AggiungiTesto(pm.Traslato(0.0, -10.0), txt, 0.0, New G2d.Allineamento(G2d.AllinOriz.Sinistra, G2d.AllinVert.Sotto), "", Color.Black)
    Next
  End Sub

#End Region

#Region "Disegni Masso/Barriera"

  ''' <summary>
  ''' Adds one PrxMasso element per release zone, identified by its zone index j; td and coet are
  ''' passed through.
  ''' </summary>
  Public Sub DisegnaMasso(ByVal dis As ICadDisegno, ByVal val As Boolean, ByVal td As Integer, ByVal coet As Single)
    For j As Integer = 0 To cm_zd_nro - 1
      dis.AggiungiElemento(New PrxMasso(j, td, True, coet))
    Next
  End Sub

  ''' <summary>
  ''' Adds one PrxBarriere element per barrier index, passing through the two text flags and coet.
  ''' </summary>
  Public Sub DisegnaBarriera(ByVal dis As ICadDisegno, ByVal TesDes As Boolean, ByVal TesVer As Boolean, ByVal coet As Single)
    For j As Integer = 0 To cm_bar_num - 1
      dis.AggiungiElemento(New PrxBarriere(TesDes, TesVer, j, coet))
    Next
  End Sub

#End Region

  ''' <summary>
  ''' Draws every computed trajectory as a polyline coloured by ColoreTraiettoria for the quantity
  ''' chosen by tiptr. Nothing is drawn while no result exists.
  ''' </summary>
  Public Sub DisegnaTraiettorie(ByVal dis As ICadDisegno, ByVal tiptr As Integer)
    If (cm_cin_rm Is Nothing) Then
      Exit Sub
    Else
      'MASSIMI
      Dim Xmx As Double, Xmi As Double, Zmx As Double, Zmi As Double
      MassimiVers(Xmx, Zmx, Xmi, Zmi)
      ' The extents are floored at 1 so that a flat or single-point profile still gives non-zero
      ' sizes.
      Dim dX As Double = Math.Max(Xmx - Xmi, 1.0)
      Dim dZ As Double = Math.Max(Zmx - Zmi, 1.0)

      'ALTEZZA TESTI
      Dim alt As Single
      ' The text height is the larger extent over 150 and the line width the larger extent over
      ' 6000, floored at 0.01 and 0.001; a 3000-unit extent gives 20 and 0.5.
      alt = System.Convert.ToSingle(Math.Max(dX, dZ) / 150)
      alt = Math.Max(alt, 0.01)

      'SPESSORE JM
      Dim spj As Single
      spj = System.Convert.ToSingle(Math.Max(dX, dZ) / 6000)
      spj = Math.Max(spj, 0.001)

      Dim sty As CadStileTratto
      ' Styles are looked up by name and created only when absent, and their sizes are overwritten
      ' on every call. DisegnaTraiettorieTR uses the same two style names, so whichever of the two
      ' routines ran last decides the sizes stored in them.
      If Not (dis.Stili.ContieneStileTratto("Traiet_Tratto0")) Then
        sty = dis.Stili.AggiungiStileTratto("Traiet_Tratto0", 1.0, False)
      Else
        sty = dis.Stili.StileTratto("Traiet_Tratto0")
      End If
      sty.Tratto.Spessore = spj
      sty.DimensioniStile = Cad.DimensioniStile.Modello
      sty.UsaRiempimento = False
      Dim stt As CadStileTesto
      If Not (dis.Stili.ContieneStileTesto("Traiet_Testo0")) Then
        stt = dis.Stili.AggiungiStileTesto("Traiet_Testo0", 1.0, "Arial", False)
      Else
        stt = dis.Stili.StileTesto("Traiet_Testo0")
      End If
      stt.Testo.Altezza = alt
      stt.DimensioniStile = Cad.DimensioniStile.Modello
      stt.UsaSfondo = True
      stt.UsaBordo = True
      stt.TrattoBordo.Spessore = spj
      stt.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Solido
      stt.RiempimentoBordo.Colore = Color.Black
      stt.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Solido
      stt.RiempimentoSfondo.Colore = Color.GreenYellow

      'INSERIMENTO TRAIETTORIE
      For jtr As Integer = cm_cin_rm.DatiTraiettorie.NumeroTraiettorie - 1 To 0 Step -1
        Dim pol As G2dPolilinea = Nothing
        ' The polyline comes from the first TraiettoriaMasso overload, which asks the result
        ' object for it instead of sampling here.
        TraiettoriaMasso(jtr, pol)
        Dim colatr As Color = ColoreTraiettoria(jtr, tiptr)
        dis.AggiungiPolilinea(pol, "", colatr, sty.Indice)
      Next


    End If
  End Sub

  ''' <summary>
  ''' Returns the colour for trajectory im, or black when there are no results. For tiptr 1 to 4,
  ''' the six-argument call of TraiettoriaTmax, Vmax, Emax or Dmax returns the overall maximum in
  ''' valx and the lower bound in its last argument valn, and the one-argument call gives the value
  ''' for im. That value is mapped linearly to 0..1 between the bounds and passed to Col.ColoreMedio
  ''' together with cm_col_traMin and cm_col_traMax. Any other tiptr colours the trajectory by its
  ''' release zone.
  ''' </summary>
  Public Function ColoreTraiettoria(ByVal im As Integer, ByVal tiptr As Integer) As Color
    If (cm_cin_rm Is Nothing) Then
      Return Color.Black
    Else
      Dim valn As Double 'min
      Dim valx As Double 'max
      Dim valm As Double 'valore

      'ITR DEL MAX
      Dim Itra As Integer, Isez0 As Integer, Itip0 As Integer, Icin0 As Integer
      Select Case tiptr
        Case 1
          cm_cin_rm.TraiettoriaTmax(Itra, Isez0, valx, Itip0, Icin0, valn)
          valm = cm_cin_rm.TraiettoriaTmax(im)
        Case 2
          cm_cin_rm.TraiettoriaVmax(Itra, Isez0, valx, Itip0, Icin0, valn)
          valm = cm_cin_rm.TraiettoriaVmax(im)
        Case 3
          cm_cin_rm.TraiettoriaEmax(Itra, Isez0, valx, Itip0, Icin0, valn)
          valm = cm_cin_rm.TraiettoriaEmax(im)
        Case 4
          cm_cin_rm.TraiettoriaDmax(Itra, Isez0, valx, Itip0, Icin0, valn)
          valm = cm_cin_rm.TraiettoriaDmax(im)
        Case Else
          ' Release-zone colouring switches between cm_zd_col0 and cm_zd_col1 of the trajectory's
          ' origin zone, using col0 for even trajectory indices and col1 for odd ones.
          Dim ind As Integer = cm_cin_rm.DatiTraiettorie(im).Masso.IndiceOrigine
          If (im Mod 2 = 0) Then Return cm_zd_col0(ind) Else Return cm_zd_col1(ind)
      End Select
      ' With valn 10, valx 50 and valm 30 the fraction is 0.5. When all trajectories share one
      ' value, valx equals valn and the division yields NaN or infinity; in that case the zone's
      ' first colour is used.
      Dim coet As Double = (valm - valn) / (valx - valn)
      If Double.IsNaN(coet) OrElse Double.IsInfinity(coet) Then
        Dim ind As Integer = cm_cin_rm.DatiTraiettorie(im).Masso.IndiceOrigine
        Return cm_zd_col0(ind)
      Else
        Return Col.ColoreMedio(cm_col_traMin, cm_col_traMax, System.Convert.ToSingle(coet))
      End If
    End If
  End Function

#Region "Disegni TraiettorieTR"

  ''' <summary>
  ''' Draws the state of all trajectories at the shared time cm_tr_t: a circle sized by each
  ''' boulder's diameter at its current position and, for the trajectory holding the maximum of the
  ''' quantity chosen by tiptr, a label describing its current event. When cm_audio is set it also
  ''' plays a sound for each new event of trajectory 0, tracked through cm_tr_ir.
  ''' </summary>
  Public Sub DisegnaTraiettorieTR(ByVal dis As ICadDisegno, ByVal tiptr As Integer, ByVal coet As Single)
    If (cm_cin_rm Is Nothing) Then
      Exit Sub
    Else
      'MASSIMI
      Dim Xmx As Double, Xmi As Double, Zmx As Double, Zmi As Double
      MassimiVers(Xmx, Zmx, Xmi, Zmi)

      'DXDZ
      Dim dX As Double = Math.Max(Xmx - Xmi, 1.0)
      Dim dZ As Double = Math.Max(Zmx - Zmi, 1.0)

      'ALTEZZA TESTI
      Dim alt As Single
      alt = System.Convert.ToSingle(Math.Max(dX, dZ) / 150)
      ' Unlike DisegnaTraiettorie, this label height is multiplied by coet before the 0.01 floor
      ' is applied.
      alt = Math.Max(coet * alt, 0.01)

      'SPESSORE JM
      Dim spj As Single
      spj = System.Convert.ToSingle(Math.Max(dX, dZ) / 6000)
      spj = Math.Max(spj, 0.001)

      Dim sty As CadStileTratto
      If Not (dis.Stili.ContieneStileTratto("Traiet_Tratto0")) Then
        sty = dis.Stili.AggiungiStileTratto("Traiet_Tratto0", 1.0, False)
      Else
        sty = dis.Stili.StileTratto("Traiet_Tratto0")
      End If
      sty.Tratto.Spessore = spj
      sty.DimensioniStile = Cad.DimensioniStile.Modello
      sty.UsaRiempimento = False
      Dim stt As CadStileTesto
      If Not (dis.Stili.ContieneStileTesto("Traiet_Testo0")) Then
        stt = dis.Stili.AggiungiStileTesto("Traiet_Testo0", 1.0, "Arial", False)
      Else
        stt = dis.Stili.StileTesto("Traiet_Testo0")
      End If
      stt.Testo.Altezza = alt
      stt.DimensioniStile = Cad.DimensioniStile.Modello
      stt.UsaSfondo = True
      stt.UsaBordo = True
      stt.TrattoBordo.Spessore = spj
      stt.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Solido
      stt.RiempimentoBordo.Colore = Color.Black
      stt.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Solido
      stt.RiempimentoSfondo.Colore = Color.GreenYellow

      'CERCHI E TESTI
      Dim iev As Integer = -1
      ' The rock sound clip is loaded from the resources once per call and released at the end of
      ' the call.
      Dim rs As New System.Media.SoundPlayer()
      rs.Stream = My.Resources.rb_rocce_1
      rs.Load()
      For jtr As Integer = 0 To cm_cin_rm.DatiTraiettorie.NumeroTraiettorie - 1
        Dim em, er As Double
        Dim pm As G2dPunto
        Dim vv As G2dVettore
        Dim wm As Double
        ' iev is passed ByRef and receives the index of the current event, or stays negative when
        ' there is none.
        cm_cin_rm.PuntoSuTraiettoria(jtr, cm_tr_t, pm, vv, wm, em, er, iev)
        ' The sound plays only for trajectory 0, and only when its current event index changes.
        ' cm_tr_ir keeps the last played index between calls, so stepping the time plays each
        ' event once. iev > 0 leaves out event 0.
        If cm_audio AndAlso jtr = 0 AndAlso iev > 0 AndAlso iev <> cm_tr_ir Then
          cm_tr_ir = iev
          ' A rock-surface event (EvR2D) stops and restarts the clip, so a new impact cuts off the
          ' sound of the previous one. EvBarrTat plays the exclamation system sound, and every
          ' other event type plays the hand sound.
          Select Case cm_cin_rm.DatiTraiettorie(jtr)(iev).Tipo
            Case GeoCadutaMassi2D.TipoEvento.EvR2D
              rs.Stop()
              rs.Play()
            Case GeoCadutaMassi2D.TipoEvento.EvBarrTat
              System.Media.SystemSounds.Exclamation.Play()
            Case Else
              System.Media.SystemSounds.Hand.Play()
          End Select
        End If
        ' The boulder's diameter, mass and MomJ feed both the circle and the event label.
        Dim diam As Double = cm_cin_rm.DatiTraiettorie(jtr).Masso.Diametro
        Dim mas As Double = cm_cin_rm.DatiTraiettorie(jtr).Masso.Massa
        Dim jzz As Double = cm_cin_rm.DatiTraiettorie(jtr).Masso.MomJ
        Dim tesev As String = ""
        Dim verev As Boolean = True
        ' Only the trajectory index tmx returned by the maximum query for tiptr keeps verev True,
        ' so at most one trajectory is labelled per call. tiptr 2 uses Vmax, 3 uses Emax, 4 uses
        ' Dmax and any other value uses Tmax.
        If (tiptr = 2) Then
          'velocità
          Dim tmx As Integer, imx As Integer, ictmx As Integer, ievmx As Integer
          Dim vmx As Double, vmx0 As Double
          cm_cin_rm.TraiettoriaVmax(tmx, imx, vmx, ictmx, ievmx, vmx0)
          If (jtr <> tmx) Then
            verev = False
          End If
        ElseIf (tiptr = 3) Then
          Dim tmx As Integer, imx As Integer, ictmx As Integer, ievmx As Integer
          Dim emx As Double, emx0 As Double
          cm_cin_rm.TraiettoriaEmax(tmx, imx, emx, ictmx, ievmx, emx0)
          If (jtr <> tmx) Then
            verev = False
          End If
        ElseIf (tiptr = 4) Then
          Dim tmx As Integer, imx As Integer, ictmx As Integer, ievmx As Integer
          Dim dmx As Double, dmx0 As Double
          cm_cin_rm.TraiettoriaDmax(tmx, imx, dmx, ictmx, ievmx, dmx0)
          If (jtr <> tmx) Then
            verev = False
          End If
        Else
          Dim tmx As Integer, imx As Integer, ictmx As Integer, ievmx As Integer
          Dim ttmx As Double, ttmx0 As Double
          cm_cin_rm.TraiettoriaTmax(tmx, imx, ttmx, ictmx, ievmx, ttmx0)
          If (jtr <> tmx) Then
            verev = False
          End If
        End If
        ' A label needs both the trajectory holding the maximum and a current event. A negative
        ' iev leaves tesev empty, so only the circle is drawn.
        If verev AndAlso (iev >= 0) Then
          tesev = TestoEvento(jtr, iev, vv, wm, diam, mas, jzz, em, er)
        End If
        'TESTO SU TRAIETTORIA TR
        If (Not String.IsNullOrEmpty(tesev)) Then
          ' The label is lifted a fifth of the profile height above the boulder and joined to it
          ' by a leader segment; with dZ 800 it sits 160 units higher.
          Dim tmppm As G2dPunto = pm.Traslato(0.0, dZ / 5.0)
          dis.AggiungiTesto(tmppm, tesev, 0.0, G2d.Allineamento.SopraCentro, "", Color.Black, stt.Indice)
          dis.AggiungiSegmento(pm, tmppm, String.Empty, Color.Black, sty.Indice)
        End If
        ' Every trajectory gets its circle, whether labelled or not.
        dis.AggiungiCerchio(pm, diam, "", Color.Black, 1, 0)
      Next
      ' Load has copied the clip into the player, so its resource stream and the player are released
      ' here; a clip already playing goes on.
      rs.Stream.Dispose()
      rs.Dispose()
    End If
  End Sub

  ''' <summary>
  ''' Builds the multi-line label for event iev of trajectory itr. It contains the event number and
  ''' time cm_tr_t, the terrain and forest parameters stored on the event, the segment or barrier
  ''' that was hit, the motion type with speed and angular velocity, and then the boulder size,
  ''' mass, inertia and the two energies passed in. Speeds are divided by 100 to give m/s and
  ''' energies by 1000 to give kJ.
  ''' </summary>
  Private Function TestoEvento(ByVal itr As Integer, ByVal iev As Integer, _
                               ByVal vm As G2dVettore, ByVal wm As Double, _
                               ByVal dm As Double, ByVal mm As Double, ByVal jm As Double, _
                               ByVal em As Double, ByVal er As Double) As String
    Dim prt, prn, pde, pmu, ps, pcx, pcy As Double
    Dim tev As String
    ' Argument {2} is the line break and {1} is the time, so the placeholders do not follow
    ' argument order.
    tev = String.Format("EVENTO [{0}]{2}SECONDO [{1:N2}]", iev, cm_tr_t, Environment.NewLine)
    prt = cm_cin_rm.DatiTraiettorie(itr)(iev).ParamRt
    prn = cm_cin_rm.DatiTraiettorie(itr)(iev).ParamRn
    pde = cm_cin_rm.DatiTraiettorie(itr)(iev).ParamDelta1
    pmu = cm_cin_rm.DatiTraiettorie(itr)(iev).ParamMu1
    ps = cm_cin_rm.DatiTraiettorie(itr)(iev).ParamSr
    pcx = cm_cin_rm.DatiTraiettorie(itr)(iev).ParamCvX
    pcy = cm_cin_rm.DatiTraiettorie(itr)(iev).ParamCvY
    tev += String.Format("{5}Rt ={0:N2}, Rn ={1:N2}, delta ={2:N1}[°], mu ={3:N1}, S ={4:N1}[cm]", prt, prn, pde, pmu, ps, Environment.NewLine)
    tev += String.Format("{2}Mux ={0:N2}[kN*s/m],Muy ={1:N2}[kN*s/m]", pcx, pcy, Environment.NewLine)
    'SEGMENTO O BARRIERA
    If cm_cin_rm.DatiTraiettorie(itr)(iev).Tipo = GeoCadutaMassi2D.TipoEvento.EvR2D Then
      tev += Environment.NewLine + String.Format("Segmento [{0}]", cm_cin_rm.DatiTraiettorie(itr)(iev).IndiceA + 1)
    ElseIf cm_cin_rm.DatiTraiettorie(itr)(iev).Tipo = GeoCadutaMassi2D.TipoEvento.EvBarr Then
      tev += Environment.NewLine + String.Format("Barriera [{0}]", cm_cin_rm.DatiTraiettorie(itr)(iev).IndiceA + 1)
    End If
    ' Rotolamento is labelled Attritivo. The speed is the vector length over 100, and W is printed
    ' as given. Any motion value outside these three counts as no motion and adds the stop reason,
    ' when the trajectory has one, translated by TestoArresto for g_dp.CodiceLingua.
    If cm_cin_rm.DatiTraiettorie(itr)(iev).Moto1 = GeoCadutaMassi2D.TipoMoto.Rotolamento Then
      tev += String.Format("{2}Attritivo, V ={0:N2} [m/s], W ={1:N2} [rad/s]", vm.Modulo / 100.0, wm, Environment.NewLine)
    ElseIf cm_cin_rm.DatiTraiettorie(itr)(iev).Moto1 = GeoCadutaMassi2D.TipoMoto.VoloLibero Then
      tev += String.Format("{2}Volo libero, V ={0:N2} [m/s], W ={1:N2} [rad/s]", vm.Modulo / 100.0, wm, Environment.NewLine)
    ElseIf cm_cin_rm.DatiTraiettorie(itr)(iev).Moto1 = GeoCadutaMassi2D.TipoMoto.VoloRallentato Then
      tev += String.Format("{2}Volo rallentato, V ={0:N2} [m/s], W ={1:N2} [rad/s]", vm.Modulo / 100.0, wm, Environment.NewLine)
    Else 'IN CASO DI ARRESTO
      tev += Environment.NewLine + "*NESSUN MOTO*"
      If cm_cin_rm.DatiTraiettorie(itr).Arresto <> GeoCadutaMassi2D.TipoArresto.Nessuno Then
        tev += Environment.NewLine & "*ARRESTO PER: " & TestoArresto(cm_cin_rm.DatiTraiettorie(itr).Arresto, g_dp.CodiceLingua) & "*"
      End If
    End If
    tev += String.Format("{1}Diametro ={0:N1} [cm]", dm, Environment.NewLine)
    ' Dividing MomJ by 10000 is the factor from kg·cm² to the labelled kg·m², in line with lengths
    ' kept in centimetres.
    tev += String.Format("{2}Massa ={0:N2} [kg], Mom.Inerzia ={1:N2} [kg m2]", mm, jm / 10000, Environment.NewLine)
    tev += String.Format("{1}Energia Tr. ={0:N3} [kJ]", em / 1000.0, Environment.NewLine)
    tev += String.Format("{1}Energia Rot. ={0:N3} [kJ]", er / 1000.0, Environment.NewLine)

    Return tev
  End Function

#End Region

#Region "Disegni Grafici"

  ''' <summary>
  ''' Draws up to four stacked diagrams along the slope from the section statistics: kinetic energy,
  ''' speed, height above the profile and number of trajectories, each enabled by its flag. lc
  ''' selects English titles when it equals "en", ignoring case, and Italian titles otherwise.
  ''' Nothing is drawn without results or when no section was crossed by any trajectory.
  ''' </summary>
  Public Sub DisegnaGrafici(ByVal dis As ICadDisegno, _
                            ByVal ene As Boolean, ByVal vel As Boolean, _
                            ByVal hpr As Boolean, ByVal ntr As Boolean, _
                            ByVal lc As String)
    If (cm_cin_rm Is Nothing) Then
      Exit Sub
    Else
      'LIMITI DIAGRAMMI
      Dim is1 As Integer = -1
      For jsz As Integer = 0 To cm_cin_rm.DatiSezioni.NumeroSezioni - 1
        If (cm_cin_rm.DatiSezioni(jsz).NumTr > 0) Then is1 = jsz : Exit For
      Next
      Dim is2 As Integer = -1
      For jsz As Integer = cm_cin_rm.DatiSezioni.NumeroSezioni - 1 To 0 Step -1
        If (cm_cin_rm.DatiSezioni(jsz).NumTr > 0) Then is2 = jsz : Exit For
      Next
      If (is1 >= 0) Then
        If (is2 < 0) Then Exit Sub
        Dim x1 As Double = cm_cin_rm.DatiSezioni(is1).X
        Dim x2 As Double = cm_cin_rm.DatiSezioni(is2).X
        Dim XmxV As Double, XmiV As Double, Zmx As Double, Zmi As Double
        MassimiVers(XmxV, Zmx, XmiV, Zmi)

        'SCALA
        Dim alt As Single
        ' The text height is the smaller of the larger bounding-box side and the crossed span x2 -
        ' x1, divided by 150; the line width divides the same value by 1500. A 3000-unit profile
        ' crossed from 200 to 1700 takes the span 1500, giving 10 and 1. A single crossed section
        ' gives span 0 and falls to the floors 0.01 and 0.001.
        alt = System.Convert.ToSingle(Math.Max(XmxV - XmiV, Zmx - Zmi))
        alt = Math.Min(alt, System.Convert.ToSingle(x2 - x1))
        alt = alt / 150.0F
        alt = Math.Max(alt, 0.01)

        Dim spt As Single
        spt = System.Convert.ToSingle(Math.Max(XmxV - XmiV, Zmx - Zmi))
        spt = Math.Min(spt, System.Convert.ToSingle(x2 - x1))
        spt = spt / 1500.0F
        spt = Math.Max(spt, 0.001)

        'STILE TRATTO0
        Dim st0 As CadStileTratto
        ' Each style is found by name or created, then fully re-set, so repeated calls reuse the
        ' same styles with sizes from the latest data. Tratto0 is five times thicker than the
        ' others; Tratto1 and Tratto2 are dashed at a 5:2.5 ratio of the width; Tratto3 is filled
        ' red. Testo0, Testo1 and Diagr_Testo2 (held in stt4) use 1, 2 and 4 times the base
        ' height.
        If Not (dis.Stili.ContieneStileTratto("Diagr_Tratto0")) Then
          st0 = dis.Stili.AggiungiStileTratto("Diagr_Tratto0", 1.0, False)
        Else
          st0 = dis.Stili.StileTratto("Diagr_Tratto0")
        End If
        st0.Tratto.Spessore = spt * 5.0
        st0.DimensioniStile = Cad.DimensioniStile.Modello
        st0.UsaRiempimento = False
        'STILE TRATTO1
        Dim st1 As CadStileTratto
        If Not (dis.Stili.ContieneStileTratto("Diagr_Tratto1")) Then
          st1 = dis.Stili.AggiungiStileTratto("Diagr_Tratto1", 1.0, False)
        Else
          st1 = dis.Stili.StileTratto("Diagr_Tratto1")
        End If
        st1.Tratto.Spessore = spt
        st1.Tratto.Tratteggio = New Single() {5.0 * spt, 2.5 * spt}
        st1.DimensioniStile = Cad.DimensioniStile.Modello
        st1.UsaRiempimento = False
        'STILE TRATTO2
        Dim st2 As CadStileTratto
        If Not (dis.Stili.ContieneStileTratto("Diagr_Tratto2")) Then
          st2 = dis.Stili.AggiungiStileTratto("Diagr_Tratto2", 1.0, False)
        Else
          st2 = dis.Stili.StileTratto("Diagr_Tratto2")
        End If
        st2.Tratto.Spessore = spt
        st2.Tratto.Tratteggio = New Single() {5.0 * spt, 2.5 * spt}
        st2.DimensioniStile = Cad.DimensioniStile.Modello
        st2.UsaRiempimento = False

        'STILE TRATTO3
        Dim st3 As CadStileTratto
        If Not (dis.Stili.ContieneStileTratto("Diagr_Tratto3")) Then
          st3 = dis.Stili.AggiungiStileTratto("Diagr_Tratto3", 1.0, False)
        Else
          st3 = dis.Stili.StileTratto("Diagr_Tratto3")
        End If
        st3.Tratto.Spessore = spt
        st3.DimensioniStile = Cad.DimensioniStile.Modello
        st3.UsaRiempimento = True
        st3.Riempimento.Tipo = CadDatiTinta.TipoRetino.Solido
        st3.Riempimento.Colore = Color.Red

        'STILE TESTO0
        Dim stt0 As CadStileTesto
        If Not (dis.Stili.ContieneStileTesto("Diagr_Testo0")) Then
          stt0 = dis.Stili.AggiungiStileTesto("Diagr_Testo0", 1.0, "Arial", False)
        Else
          stt0 = dis.Stili.StileTesto("Diagr_Testo0")
        End If
        stt0.Testo.Altezza = alt
        stt0.DimensioniStile = Cad.DimensioniStile.Modello
        stt0.UsaSfondo = True
        stt0.UsaBordo = True
        stt0.TrattoBordo.Spessore = spt
        stt0.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Solido
        stt0.RiempimentoBordo.Colore = Color.Black
        stt0.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Solido
        stt0.RiempimentoSfondo.Colore = Color.GreenYellow

        'STILE TESTO1
        Dim stt1 As CadStileTesto
        If Not (dis.Stili.ContieneStileTesto("Diagr_Testo1")) Then
          stt1 = dis.Stili.AggiungiStileTesto("Diagr_Testo1", 1.0, "Arial", False)
        Else
          stt1 = dis.Stili.StileTesto("Diagr_Testo1")
        End If
        stt1.Testo.Altezza = 2.0 * alt
        stt1.DimensioniStile = Cad.DimensioniStile.Modello
        stt1.UsaSfondo = True
        stt1.UsaBordo = True
        stt1.TrattoBordo.Spessore = spt
        stt1.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Solido
        stt1.RiempimentoBordo.Colore = Color.Black
        stt1.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Solido
        stt1.RiempimentoSfondo.Colore = Color.WhiteSmoke

        'STILE TESTO4
        Dim stt4 As CadStileTesto
        If Not (dis.Stili.ContieneStileTesto("Diagr_Testo2")) Then
          stt4 = dis.Stili.AggiungiStileTesto("Diagr_Testo2", 1.0, "Arial", False)
        Else
          stt4 = dis.Stili.StileTesto("Diagr_Testo2")
        End If
        stt4.Testo.Altezza = 4.0 * alt
        stt4.DimensioniStile = Cad.DimensioniStile.Modello
        stt4.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Solido
        stt4.RiempimentoTesto.Colore = Color.Black


        'STILE RETINO0
        Dim str0 As CadStileRetino
        ' Linear gradient fill at 90 degrees from white to white smoke.
        If Not (dis.Stili.ContieneStileRetino("Diagr_Retino0")) Then
          str0 = dis.Stili.AggiungiStileRetino("Diagr_Retino0", False)
        Else
          str0 = dis.Stili.StileRetino("Diagr_Retino0")
        End If
        str0.DimensioniStile = Cad.DimensioniStile.Modello
        str0.UsaRiempimento = True
        str0.Riempimento.Tipo = CadDatiTinta.TipoRetino.GradLin
        str0.Riempimento.GradLinAngolo = 90.0
        str0.Riempimento.GradLinColore0 = Color.White
        str0.Riempimento.GradLinColore1 = Color.WhiteSmoke

        'X/Y/PUNTO ORIGINE
        Dim uX As New G2dVettore(x2 - x1, 0.0), uZ As New G2dVettore(0.0, Math.Min(x2 - x1, Zmx - Zmi))
        Dim ppp As New G2dPunto(x1, Zmi - uZ.v - 300) 'UTILIZZO Z MINIMO DEL MODELLO MODIFICARE QUI PER RIASSEGNARE UNA VAR. ESTERNA CONDIVISIBILE
        'ENERGIA
        If (ene) Then
          'FASCE SEZIONI
          Dim xmx As New SDaVetDouble
          Dim xmi As New SDaVetDouble
          Dim ymx As New SDaVetDouble
          Dim ymi As New SDaVetDouble
          For jsz As Integer = 0 To cm_cin_rm.DatiSezioni.NumeroSezioni - 1
            ' Only sections with a valid maximum (or minimum) index contribute, so the two series
            ' can differ in length; X is converted to metres (/100) and energy to kJ (/1000).
            If (cm_cin_rm.DatiSezioni(jsz).IndMaxEcin >= 0) Then xmx.Aggiungi(cm_cin_rm.DatiSezioni(jsz).X / 100.0) : ymx.Aggiungi(cm_cin_rm.DatiSezioni(jsz).MaxEcin / 1000.0)
            If (cm_cin_rm.DatiSezioni(jsz).IndMinEcin >= 0) Then xmi.Aggiungi(cm_cin_rm.DatiSezioni(jsz).X / 100.0) : ymi.Aggiungi(cm_cin_rm.DatiSezioni(jsz).MinEcin / 1000.0)
          Next
          'DIAGRAMMA ENERGIA
          Dim dge As New CadDisegniStandard.DatiGrafico
          Dim dsg(-1) As CadDisegniStandard.DatiSerie
          Dim ddp(-1) As CadDisegniStandard.DatiPallino
          ReDim dsg(1)
          dsg(0) = New CadDisegniStandard.DatiSerie(xmi.ToArray, ymi.ToArray, cm_col_grafMin, cm_col_grafMin, "Emin", 1)
          dsg(1) = New CadDisegniStandard.DatiSerie(xmx.ToArray, ymx.ToArray, cm_col_grafMax, cm_col_grafMax, "Emax", 1)

          ' The origin takes the smaller first X of the two series, scaled back to model units, so
          ' both series must hold at least one value at this point.
          dge.Origine = New G2dPunto(Math.Min(xmi(0), xmx(0)) * 100.0, ppp.y)

          dge.AsseX = uX : dge.AsseY = uZ
          dge.NumeroDecimaliX = 1 : dge.ValoriIntermediX = True
          dge.NumeroDecimaliY = 2 : dge.ValoriIntermediY = True
          ' Titles say min-max only when the release zones together launch more than one boulder.
          If (NumeroTotMassi() > 1) Then
            If (String.Compare(lc, "en", True) = 0) Then
              dge.Titolo = "Min-max energy"
            Else
              dge.Titolo = "Energia cinetica traslazionale min-max"
            End If
          Else
            If (String.Compare(lc, "en", True) = 0) Then
              dge.Titolo = "Energy"
            Else
              dge.Titolo = "Energia cinetica traslazionale"
            End If
          End If
          dge.TitoloX = "X [m]"
          dge.TitoloY = "E [kJ]"
          dge.PuntiNotevoli = False

          CadDisegniStandard.DisegnaGrafico(dge, dsg, ddp, dis, st0.Indice, stt0.Indice, 1, 1, stt4.Indice, stt1.Indice, stt1.Indice, st1.Indice, st2.Indice, st3.Indice, str0.Indice)
          ppp -= 1.25 * uZ
        End If
        'VELOCITA
        If (vel) Then
          'FASCE SEZIONI
          Dim xmx As New SDaVetDouble
          Dim xmi As New SDaVetDouble
          Dim ymx As New SDaVetDouble
          Dim ymi As New SDaVetDouble
          For jsz As Integer = 0 To cm_cin_rm.DatiSezioni.NumeroSezioni - 1
            ' Speeds are divided by 100 to give m/s.
            If (cm_cin_rm.DatiSezioni(jsz).IndMaxVtr >= 0) Then xmx.Aggiungi(cm_cin_rm.DatiSezioni(jsz).X / 100.0) : ymx.Aggiungi(cm_cin_rm.DatiSezioni(jsz).MaxVtr / 100.0)
            If (cm_cin_rm.DatiSezioni(jsz).IndMinVtr >= 0) Then xmi.Aggiungi(cm_cin_rm.DatiSezioni(jsz).X / 100.0) : ymi.Aggiungi(cm_cin_rm.DatiSezioni(jsz).MinVtr / 100.0)
          Next
          'DIAGRAMMA VELOCITA
          Dim dvt As New CadDisegniStandard.DatiGrafico
          Dim dsg(-1) As CadDisegniStandard.DatiSerie
          Dim ddp(-1) As CadDisegniStandard.DatiPallino
          ReDim dsg(1)
          dsg(0) = New CadDisegniStandard.DatiSerie(xmi.ToArray, ymi.ToArray, cm_col_grafMin, cm_col_grafMin, "Vmin", 1)
          dsg(1) = New CadDisegniStandard.DatiSerie(xmx.ToArray, ymx.ToArray, cm_col_grafMax, cm_col_grafMax, "Vmax", 1)

          dvt.Origine = New G2dPunto(Math.Min(xmi(0), xmx(0)) * 100.0, ppp.y)

          dvt.AsseX = uX : dvt.AsseY = uZ
          dvt.NumeroDecimaliX = 1 : dvt.ValoriIntermediX = True
          dvt.NumeroDecimaliY = 2 : dvt.ValoriIntermediY = True
          If (NumeroTotMassi() > 1) Then
            If (String.Compare(lc, "en", True) = 0) Then
              dvt.Titolo = "Min-max speed"
            Else
              dvt.Titolo = "Velocità min-max"
            End If
          Else
            If (String.Compare(lc, "en", True) = 0) Then
              dvt.Titolo = "Speed"
            Else
              dvt.Titolo = "Velocità"
            End If
          End If
          dvt.TitoloX = "X [m]"
          dvt.TitoloY = "V [m/s]"
          dvt.PuntiNotevoli = False

          CadDisegniStandard.DisegnaGrafico(dvt, dsg, ddp, dis, st0.Indice, stt0.Indice, 1, 1, stt4.Indice, stt1.Indice, stt1.Indice, st1.Indice, st2.Indice, st3.Indice, str0.Indice)
          ppp -= 1.25 * uZ
        End If
        'ALTEZZA
        If (hpr) Then
          'FASCE SEZIONI
          Dim xmx As New SDaVetDouble
          Dim xmi As New SDaVetDouble
          Dim ymx As New SDaVetDouble
          Dim ymi As New SDaVetDouble
          For jsz As Integer = 0 To cm_cin_rm.DatiSezioni.NumeroSezioni - 1
            ' Heights above the profile are divided by 100 to give metres.
            If (cm_cin_rm.DatiSezioni(jsz).IndMaxHpr >= 0) Then xmx.Aggiungi(cm_cin_rm.DatiSezioni(jsz).X / 100.0) : ymx.Aggiungi(cm_cin_rm.DatiSezioni(jsz).MaxHpr / 100.0)
            If (cm_cin_rm.DatiSezioni(jsz).IndMinHpr >= 0) Then xmi.Aggiungi(cm_cin_rm.DatiSezioni(jsz).X / 100.0) : ymi.Aggiungi(cm_cin_rm.DatiSezioni(jsz).MinHpr / 100.0)
          Next
          'DIAGRAMMA ALTEZZA
          Dim dht As New CadDisegniStandard.DatiGrafico
          Dim dsg(-1) As CadDisegniStandard.DatiSerie
          Dim ddp(-1) As CadDisegniStandard.DatiPallino
          ReDim dsg(1)
          dsg(0) = New CadDisegniStandard.DatiSerie(xmi.ToArray, ymi.ToArray, cm_col_grafMin, cm_col_grafMin, "Hmin", 1)
          dsg(1) = New CadDisegniStandard.DatiSerie(xmx.ToArray, ymx.ToArray, cm_col_grafMax, cm_col_grafMax, "Hmax", 1)

          dht.Origine = New G2dPunto(Math.Min(xmi(0), xmx(0)) * 100.0, ppp.y)

          dht.AsseX = uX : dht.AsseY = uZ
          dht.NumeroDecimaliX = 1 : dht.ValoriIntermediX = True
          dht.NumeroDecimaliY = 2 : dht.ValoriIntermediY = True
          If (NumeroTotMassi() > 1) Then
            If (String.Compare(lc, "en", True) = 0) Then
              dht.Titolo = "Min-max height"
            Else
              dht.Titolo = "Altezza min-max"
            End If
          Else
            If (String.Compare(lc, "en", True) = 0) Then
              dht.Titolo = "Height"
            Else
              dht.Titolo = "Altezza sul profilo"
            End If
          End If
          dht.TitoloX = "X [m]"
          dht.TitoloY = "h [m]"
          dht.PuntiNotevoli = False

          CadDisegniStandard.DisegnaGrafico(dht, dsg, ddp, dis, st0.Indice, stt0.Indice, 1, 1, stt4.Indice, stt1.Indice, stt1.Indice, st1.Indice, st2.Indice, st3.Indice, str0.Indice)
          ppp -= 1.25 * uZ
        End If
        If (ntr) Then
          'DIAGRAMMA NUMERO TRAIETTORIE
          Dim dnt(is2 - is1) As Double
          Dim unt(is2 - is1) As Double
          For jsz As Integer = is1 To is2
            dnt(jsz - is1) = cm_cin_rm.DatiSezioni(jsz).X / 100.0
            unt(jsz - is1) = cm_cin_rm.DatiSezioni(jsz).NumTr
          Next
          Dim dnt0 As New CadDisegniStandard.DatiGrafico
          Dim dsg(0) As CadDisegniStandard.DatiSerie
          Dim ddp(-1) As CadDisegniStandard.DatiPallino
          dsg(0) = New CadDisegniStandard.DatiSerie(dnt, unt, cm_col_grafMedia, cm_col_grafMedia, "Ntr", 1)
          ' The origin X is section is1 again in model units, which is x1.
          dnt0.Origine = New G2dPunto(dnt(0) * 100.0, ppp.y)

          dnt0.AsseX = uX : dnt0.AsseY = uZ
          dnt0.NumeroDecimaliX = 1 : dnt0.ValoriIntermediX = True
          dnt0.NumeroDecimaliY = 2 : dnt0.ValoriIntermediY = True
          If (NumeroTotMassi() > 1) Then
            If (String.Compare(lc, "en", True) = 0) Then
              dnt0.Titolo = "Number of blocks"
            Else
              dnt0.Titolo = "Numero massi"
            End If
          Else
            If (String.Compare(lc, "en", True) = 0) Then
              dnt0.Titolo = "Number of blocks"
            Else
              dnt0.Titolo = "Numero di massi"
            End If
          End If
          dnt0.TitoloX = "X [m]"
          dnt0.TitoloY = "n°"
          dnt0.PuntiNotevoli = False

          CadDisegniStandard.DisegnaGrafico(dnt0, dsg, ddp, dis, st0.Indice, stt0.Indice, 1, 1, stt4.Indice, stt1.Indice, stt1.Indice, st1.Indice, st2.Indice, st3.Indice, str0.Indice)
        End If
      End If
    End If
  End Sub

#End Region

#End Region

#Region "CalcoliDerivati"

#Region "Traiettoria Masso"

  ''' <summary>
  ''' A thin wrapper used by DisegnaTraiettorie: the polyline is produced by the result object, not
  ''' sampled here.
  ''' </summary>
  Public Sub TraiettoriaMasso(ByVal im As Integer, ByRef pol As G2dPolilinea)
    pol = Module1_grc.cm_cin_rm.LineaTraiettoria(im, 0.1, 10)
  End Sub

  'ENERGIA E VELOCITA VALORI PROPRIETA'
  Public Sub TraiettoriaMasso(ByVal im As Integer, ByRef pol As G2dPolilinea, ByRef ene As SDaVetDouble, ByRef vel As SDaVetDouble)
    pol = New G2dPolilinea
    ene = New SDaVetDouble
    vel = New SDaVetDouble
    For jev As Integer = 0 To cm_cin_rm.DatiTraiettorie(im).NumeroEventi - 2
      Dim ttm As Double = cm_cin_rm.DatiTraiettorie(im)(jev).Tempo
      Dim dtm As Double = cm_cin_rm.TempoTraiettoria(im, jev)
      Dim ncamp As Integer = dtm / 0.1
      ncamp = Math.Max(ncamp, 10) : ncamp = Math.Min(ncamp, 50)
      For et As Integer = 0 To ncamp - 1
        ' et runs from 0 to ncamp - 1 and is divided by ncamp - 1, so both ends of the span are
        ' sampled. The last point of one span therefore repeats as the first point of the next.
        Dim tmps As Double = ttm + et * dtm / (ncamp - 1)
        Dim p As G2dPunto, v As G2dVettore, w As Double
        Dim em As Double, er As Double, ie As Integer
        cm_cin_rm.PuntoSuTraiettoria(im, tmps, p, v, w, em, er, ie)
        pol.Aggiungi(p)

        ene.Aggiungi(em / 1000.0) 'kJ

        vel.Aggiungi(v.Modulo)
      Next
    Next
  End Sub

#End Region

  ''' <summary>
  ''' Finds the first profile edge, by index, that the vertical line x = X touches; any relation
  ''' other than Esterno counts as a hit. The function returns the ground height there, or -1.0 when
  ''' no edge is hit. On a hit, barrier ib's point (X1, Z1) moves by X - Xv horizontally and by the
  ''' change in ground height vertically, keeping its height above Z0. With Z0 500, Z1 800 and
  ''' ground 450, Z1 becomes 800 - (500 - 450) = 750. X0 and Z0 are left unchanged here.
  ''' </summary>
  Public Function ZBarrieraDaX(ByVal ib As Integer, ByVal X As Double, ByVal Xv As Double) As Double
    For jsg As Integer = 0 To cm_vrs_VertNum - 2
      Dim p0 As New G2dPunto(cm_vrs_VertX(jsg), cm_vrs_VertZ(jsg))
      Dim p1 As New G2dPunto(cm_vrs_VertX(jsg + 1), cm_vrs_VertZ(jsg + 1))
      Dim uz As New G2dVettore(0.0, 1.0)
      Dim p As New G2dPunto(0.0, 0.0)
      If (G2d.IntersecaSegmentoRetta(p0, p1, New G2dPunto(X, 0), uz, p) <> G2d.Relazione.Esterno) Then
        cm_bar_X1(ib) += X - Xv
        cm_bar_Z1(ib) -= cm_bar_Z0(ib) - p.y
        Return p.y
      End If
    Next
    Return -1.0
  End Function

#End Region

#Region "Controlli"

  ''' <summary>
  ''' Only warns: each failed check shows a message box and execution continues; nothing is returned
  ''' or corrected. The checks are at least two vertices, a first vertex left of the last one (only
  ''' the two ends are compared), and edges longer than 0.000001; for the length check only the
  ''' first short edge is reported before the scan stops.
  ''' </summary>
  Public Sub ControllaVersante()
    If cm_vrs_VertNum < 2 Then
      MessageBox.Show("Il pendio non è correttamente definito, occorrono almeno 2 punti.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End If
    If cm_vrs_VertNum > 1 Then
      If cm_vrs_VertX(0) > cm_vrs_VertX(cm_vrs_VertNum - 1) Then
        MessageBox.Show("L'ordine dei punti del profilo del pendio deve procedere da sinistra verso destra.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If
    End If
    For j As Integer = 0 To cm_vrs_VertNum - 2
      Dim p0 As New G2dPunto(cm_vrs_VertX(j), cm_vrs_VertZ(j))
      Dim p1 As New G2dPunto(cm_vrs_VertX(j + 1), cm_vrs_VertZ(j + 1))
      Dim lu As Double = G2d.DistanzaPuntoPunto(p0, p1)
      If (lu <= 0.000001) Then
        MessageBox.Show("Il profilo del pendio contiene segmenti con lunghezza nulla.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Exit For
      End If
    Next
  End Sub

#End Region

#Region "Esecuzione Calcolo"

  ''' <summary>
  ''' Opens the modal progress dialog owned by frm, with CalcolaTraiettorie assigned as its start
  ''' function and messages shown. Any exception raised while setting up or showing the dialog is
  ''' caught here and dropped without a message.
  ''' </summary>
  Friend Sub EseguiCalcolo(ByVal frm As Form)
    Try

      Dim frmBgt As New FrmMsgEsecuzioneBgt
      frmBgt.MsgOpzioniChiusura = FrmMsgEsecuzioneBgt.OpzioniChiusura.Modale
      frmBgt.MsgFunzioneAvvio = AddressOf CalcolaTraiettorie

      frmBgt.MsgMostraMessaggi = True
      frmBgt.TopMost = True
      frmBgt.BringToFront()
      frmBgt.ShowDialog(frm)


    Catch ex As Exception

    End Try
  End Sub


  ''' <summary>
  ''' Copies the shared input into a new GeoCadutaMassi2D model, runs it and stores the result in
  ''' cm_cin_rm, reporting progress through ies; Application.DoEvents after each message lets the UI
  ''' process pending events. Terrains come first so that vertex terrain indices match model
  ''' indices, and barrier terrains are appended after them. The barrier, section and segment
  ''' statistics run only on a non-Nothing result, each in its own Try, so a failure in one still
  ''' lets the next run.
  ''' </summary>
  Private Sub CalcolaTraiettorie(ByVal ies As IMsgEsecuzione)
    ' Set before anything can fail, so it is True even when the calculation throws.
    cm_usato = True
#Region "Definizione dati di ingresso (TRAIETTORIE)"

    ies.MsgAscoltatore.Messaggio("*** AVVIO ANALISI ***", Msg.TipoMessaggio.Informazione)
    Application.DoEvents()

    ies.MsgAscoltatore.Messaggio(" - Creazione modello.", Msg.TipoMessaggio.Informazione)
    Application.DoEvents()

    Dim md As New GeoCadutaMassi2D()


    'TERRENO
    md.SvuotaTerreni()
    ' Model terrain it mirrors cm_ter index it, which is the index stored on the profile vertices.
    For it As Integer = 0 To cm_ter_Num - 1
      md.AggiungiTerreno()
      Imposta(md.TipoTerreno(it), it)
    Next

    'FORESTA
    md.SvuotaForeste()
    For ifo As Integer = 0 To cm_for_nro - 1
      md.AggiungiForesta()
      Imposta(md.TipoForesta(ifo), ifo)
    Next

    'PROFILO
    md.Profilo.Svuota()
    For ip As Integer = 0 To cm_vrs_VertNum - 1
      ' Each vertex carries its terrain and forest index into the model.
      md.Profilo.AggiungiVertice(New G2dPunto(cm_vrs_VertX(ip), cm_vrs_VertZ(ip)), cm_vrs_PunTer(ip), cm_vrs_PunFor(ip))
    Next

    'BARRIERE
    md.SvuotaBarriere()
    For ibar As Integer = 0 To cm_bar_num - 1
      md.AggiungiBarriera()
      ' Barriera(NumeroBarriere - 1) is the barrier just added.
      md.Barriera(md.NumeroBarriere - 1).Punto0 = New G2dPunto(cm_bar_X0(ibar), cm_bar_Z0(ibar))
      md.Barriera(md.NumeroBarriere - 1).Punto1 = New G2dPunto(cm_bar_X1(ibar), cm_bar_Z1(ibar))
      md.Barriera(md.NumeroBarriere - 1).Nome = cm_bar_desc(ibar)
      ' cm_bar_tipo is one setting shared by all barriers: 0 gives flexible chains, 1 rigid
      ' chains, and any other value an earth embankment.
      If cm_bar_tipo = 0 Then
        md.Barriera(md.NumeroBarriere - 1).Tipologia.Tipo = GeoCadutaMassi2D.TipoBarriera.CateneFlessibili
      ElseIf cm_bar_tipo = 1 Then
        md.Barriera(md.NumeroBarriere - 1).Tipologia.Tipo = GeoCadutaMassi2D.TipoBarriera.CateneRigide
      Else
        md.Barriera(md.NumeroBarriere - 1).Tipologia.Tipo = GeoCadutaMassi2D.TipoBarriera.RilevatoConTerreno
      End If
      ' The check is chosen per barrier: 1 gives FSspint, 2 gives FSfoder, and any other value no
      ' check.
      If cm_bar_veri(ibar) = 1 Then
        md.Barriera(md.NumeroBarriere - 1).Verifica = GeoCadutaMassi2D.VerificaBarriera.FSspint
      ElseIf cm_bar_veri(ibar) = 2 Then
        md.Barriera(md.NumeroBarriere - 1).Verifica = GeoCadutaMassi2D.VerificaBarriera.FSfoder
      Else
        md.Barriera(md.NumeroBarriere - 1).Verifica = GeoCadutaMassi2D.VerificaBarriera.Nessuna
      End If
      md.Barriera(md.NumeroBarriere - 1).Tipologia.Sel = cm_bar_cat_Sel(ibar)
      md.Barriera(md.NumeroBarriere - 1).Tipologia.Mel = cm_bar_cat_Mel(ibar)
      md.Barriera(md.NumeroBarriere - 1).Tipologia.ZonaSup = cm_bar_pzs(ibar)
      md.Barriera(md.NumeroBarriere - 1).Tipologia.CoeSup0 = cm_bar_cs0(ibar)
      md.Barriera(md.NumeroBarriere - 1).Tipologia.CoeSup1 = cm_bar_cs1(ibar)
      md.Barriera(md.NumeroBarriere - 1).IndiceFs = cm_bar_ifs(ibar)
      If True Then
        'AGGIUNGI TERRENO BARRIERA CLONATO SOLO PER LE TRAIETTORIE
        md.AggiungiTerreno()
        md.TipoTerreno(md.NumeroTerreni - 1).Nome = String.Format("Barriera {0}", ibar + 1)
        md.TipoTerreno(md.NumeroTerreni - 1).Colore = Color.White.ToArgb()
        md.TipoTerreno(md.NumeroTerreni - 1).Rn = cm_bar_Rn : md.TipoTerreno(md.NumeroTerreni - 1).DevRn = cm_bar_Rn_Sdv
        md.TipoTerreno(md.NumeroTerreni - 1).Rt = cm_bar_Rt : md.TipoTerreno(md.NumeroTerreni - 1).DevRt = cm_bar_Rt_Sdv
        md.TipoTerreno(md.NumeroTerreni - 1).Delta = cm_bar_De : md.TipoTerreno(md.NumeroTerreni - 1).DevDelta = cm_bar_De_Sdv
        md.Barriera(md.NumeroBarriere - 1).Tipologia.TipoTerreno = md.NumeroTerreni - 1
      End If
    Next

    'ZONE DI DISTACCO
    md.SvuotaPuntiDisgaggio()
    For izd As Integer = 0 To cm_zd_nro - 1
      md.AggiungiPuntoDisgaggio()
      ' The options object is passed for its Gn, which is read before the options block below;
      ' that block does not set Gn, so the model's own value is used.
      Imposta(md.PuntoDisgaggio(md.NumeroPuntiDisgaggio - 1), md.OpzioniDiCalcolo, izd)
    Next

    'OPZIONI DI CALCOLO
    md.OpzioniDiCalcolo.MaxTempo = 600.0 : md.OpzioniDiCalcolo.MaxEventi = 2000
    md.OpzioniDiCalcolo.DisattivaTrPerErrore = True
    md.OpzioniDiCalcolo.DisattivaTrPerLimitiInf = True
    md.OpzioniDiCalcolo.DisattivaTrPerLimitiLat = False ''BUG VISUAL
    ' A fixed seed comes from cm_cas_sem when cm_cas_fis is set; otherwise the seed is Nothing.
    ' Parallel calculation, set further down, is enabled only when no fixed seed is used.
    If (cm_cas_fis) Then
      md.OpzioniDiCalcolo.SemeNumeriCasuali = cm_cas_sem
    Else
      md.OpzioniDiCalcolo.SemeNumeriCasuali = Nothing
    End If
    ' cm_opz_scarto switches all six scatter options together: 1 gives Attivo, 2 gives Deviazione,
    ' and any other value Disattivo.
    If (cm_opz_scarto = 1) Then
      md.OpzioniDiCalcolo.ScartoOrigineMassi = GeoCadutaMassi2D.TipoScarto.Attivo
      md.OpzioniDiCalcolo.ScartoDiametroMassi = GeoCadutaMassi2D.TipoScarto.Attivo
      md.OpzioniDiCalcolo.ScartoVelocitaMassi = GeoCadutaMassi2D.TipoScarto.Attivo
      md.OpzioniDiCalcolo.ScartoRtTerreno = GeoCadutaMassi2D.TipoScarto.Attivo
      md.OpzioniDiCalcolo.ScartoRnTerreno = GeoCadutaMassi2D.TipoScarto.Attivo
      md.OpzioniDiCalcolo.ScartoDeltaTerreno = GeoCadutaMassi2D.TipoScarto.Attivo
    ElseIf (cm_opz_scarto = 2) Then
      md.OpzioniDiCalcolo.ScartoOrigineMassi = GeoCadutaMassi2D.TipoScarto.Deviazione
      md.OpzioniDiCalcolo.ScartoDiametroMassi = GeoCadutaMassi2D.TipoScarto.Deviazione
      md.OpzioniDiCalcolo.ScartoVelocitaMassi = GeoCadutaMassi2D.TipoScarto.Deviazione
      md.OpzioniDiCalcolo.ScartoRtTerreno = GeoCadutaMassi2D.TipoScarto.Deviazione
      md.OpzioniDiCalcolo.ScartoRnTerreno = GeoCadutaMassi2D.TipoScarto.Deviazione
      md.OpzioniDiCalcolo.ScartoDeltaTerreno = GeoCadutaMassi2D.TipoScarto.Deviazione
    Else
      md.OpzioniDiCalcolo.ScartoOrigineMassi = GeoCadutaMassi2D.TipoScarto.Disattivo
      md.OpzioniDiCalcolo.ScartoDiametroMassi = GeoCadutaMassi2D.TipoScarto.Disattivo
      md.OpzioniDiCalcolo.ScartoVelocitaMassi = GeoCadutaMassi2D.TipoScarto.Disattivo
      md.OpzioniDiCalcolo.ScartoRtTerreno = GeoCadutaMassi2D.TipoScarto.Disattivo
      md.OpzioniDiCalcolo.ScartoRnTerreno = GeoCadutaMassi2D.TipoScarto.Disattivo
      md.OpzioniDiCalcolo.ScartoDeltaTerreno = GeoCadutaMassi2D.TipoScarto.Disattivo
    End If
    md.OpzioniDiCalcolo.ScivolaTmin = cm_opz_scivse_tem
    md.OpzioniDiCalcolo.ScivolaSmin = cm_opz_scivse_dis
    md.OpzioniDiCalcolo.ScivolaVmin = cm_opz_scivse_vel
    'scarto risultati arresto
    If cm_opz_risStop = 0 Then
      md.OpzioniDiCalcolo.VelocitaArresto = cm_opz_risStop_vel
      md.OpzioniDiCalcolo.EnergiaArresto = 0.00000001
    ElseIf cm_opz_risStop = 1 Then
      md.OpzioniDiCalcolo.VelocitaArresto = 0.00000001
      md.OpzioniDiCalcolo.EnergiaArresto = cm_opz_risStop_en
    Else
      md.OpzioniDiCalcolo.VelocitaArresto = cm_opz_risStop_vel
      md.OpzioniDiCalcolo.EnergiaArresto = cm_opz_risStop_en
    End If
    md.OpzioniDiCalcolo.CalcoloParallelo = Not (cm_cas_fis)
    ' The bounce model is Simple unless cm_opz_modri is 1; likewise the motion model is
    ' RotoScivolamento unless cm_opz_modrs is 1.
    md.OpzioniDiCalcolo.ModelloRimbalzo = GeoCadutaMassi2D.TipoRimbalzo.Simple
    If cm_opz_modri = 1 Then md.OpzioniDiCalcolo.ModelloRimbalzo = GeoCadutaMassi2D.TipoRimbalzo.Estesa

    md.OpzioniDiCalcolo.ScalaRnPerV = cm_opz_scrn_v
    md.OpzioniDiCalcolo.ScalaRnPerVCoef = cm_opz_scrn_kv
    md.OpzioniDiCalcolo.ScalaRnPerM = cm_opz_scrn_m
    md.OpzioniDiCalcolo.ScalaRnPerMCoef = cm_opz_scrn_km

    md.OpzioniDiCalcolo.CrspCoefF = cm_opz_crsp_cfF
    md.OpzioniDiCalcolo.CrspCoeSF = cm_opz_crsp_cSF
    md.OpzioniDiCalcolo.CrspCoeVn = cm_opz_crsp_cVn

    md.OpzioniDiCalcolo.ModelloRotoScivolamento = GeoCadutaMassi2D.TipoRotoScivolamento.RotoScivolamento
    If cm_opz_modrs = 1 Then md.OpzioniDiCalcolo.ModelloRotoScivolamento = GeoCadutaMassi2D.TipoRotoScivolamento.Rotolamento
    md.OpzioniDiCalcolo.SimulaRotolamentoDaScorrimento = cm_opz_modrs0_sr

    ' The factor-of-safety sets are rebuilt in index order, one per cm_bar_fsb entry, each filled
    ' by the fourth Imposta overload.
    md.OpzioniDiCalcolo.BarriereFs.Clear()
    For i As Integer = 0 To cm_bar_fsb_nro - 1
      md.OpzioniDiCalcolo.BarriereFs.Add(New GeoCadutaMassi2D.FsBarriere)
      Imposta(md.OpzioniDiCalcolo.BarriereFs(i), i)
    Next

    'RISULTATI
    'OPZIONI DI CALCOLO BARRIERE SU VERSANTE
    md.OpzioniDiCalcolo.RisultatiBarriereSuVersante = True
    'OPZIONI CAMPIONAMENTO SEZIONI
    md.OpzioniDiCalcolo.CampionamentoIncludiEventi = cm_opz_sezineve
    ' The maximum section sampling step is never below 5 model units, whatever cm_opz_sezdxmax
    ' holds.
    md.OpzioniDiCalcolo.CampionamentoDxMax = Math.Max(5.0, cm_opz_sezdxmax)

#End Region


    ies.MsgAscoltatore.Messaggio(" - Calcolo traiettorie.", Msg.TipoMessaggio.Informazione)
    Application.DoEvents()

    ' If the calculation throws, cm_cin_rm is cleared and the message is reported, so the drawing
    ' routines afterwards show nothing instead of a previous result.
    Try
      cm_cin_rm = md.CalcolaCadutaMassi(ies.ErrAscoltatore)
    Catch ex As Exception
      cm_cin_rm = Nothing
      ies.ErrAscoltatore.Errore(ex.Message, OmniaIS.Err.LivelloErrore.Normale)
    End Try

    'CICLO SU BARRIERE PER STATISTICHE
    If (cm_cin_rm IsNot Nothing) Then

      ies.MsgAscoltatore.Messaggio(" - Calcolo statistiche barriere.", Msg.TipoMessaggio.Informazione)
      Application.DoEvents()
      Try
        ' A False return only produces a warning; the later statistics still run.
        If Not (cm_cin_rm.CalcolaBarriere(ies.ErrAscoltatore)) Then
          ies.MsgAscoltatore.Messaggio("   Calcolo non eseguito.", Msg.TipoMessaggio.Attenzione)
        End If
      Catch ex As Exception
        ies.ErrAscoltatore.Errore(ex.Message, OmniaIS.Err.LivelloErrore.Normale)
        ies.MsgAscoltatore.Messaggio("ERRORE CALCOLO STATISTICHE BARRIERE", Msg.TipoMessaggio.ErrGrave)
        Application.DoEvents()
      End Try

      ies.MsgAscoltatore.Messaggio(" - Calcolo statistiche sezioni.", Msg.TipoMessaggio.Informazione)
      Application.DoEvents()
      Try
        If Not (cm_cin_rm.CalcolaSezioni(ies.ErrAscoltatore)) Then
          ies.MsgAscoltatore.Messaggio("   Calcolo non eseguito.", Msg.TipoMessaggio.Attenzione)
        End If
      Catch ex As Exception
        ies.ErrAscoltatore.Errore(ex.Message, OmniaIS.Err.LivelloErrore.Normale)
        ies.MsgAscoltatore.Messaggio("ERRORE CALCOLO STATISTICHE SEZIONI", Msg.TipoMessaggio.ErrGrave)
        Application.DoEvents()
      End Try

      ies.MsgAscoltatore.Messaggio(" - Calcolo statistiche segmenti.", Msg.TipoMessaggio.Informazione)
      Application.DoEvents()
      Try
        If Not (cm_cin_rm.CalcolaSegmenti(ies.ErrAscoltatore)) Then
          ies.MsgAscoltatore.Messaggio("   Calcolo non eseguito.", Msg.TipoMessaggio.Attenzione)
        End If
      Catch ex As Exception
        ies.ErrAscoltatore.Errore(ex.Message, OmniaIS.Err.LivelloErrore.Normale)
        ies.MsgAscoltatore.Messaggio("ERRORE CALCOLO STATISTICHE SEGMENTI", Msg.TipoMessaggio.ErrGrave)
        Application.DoEvents()
      End Try

    End If


    ies.MsgAscoltatore.Messaggio("*** ANALISI TERMINATA ***", Msg.TipoMessaggio.Informazione)
    Application.DoEvents()



  End Sub

  ''' <summary>
  ''' Copies terrain iter's mean values and standard deviations; Sr has no deviation.
  ''' </summary>
  Friend Sub Imposta(ByVal dter As GeoCadutaMassi2D.DatiTerreno, ByVal iter As Integer)
    dter.Nome = cm_ter_desc(iter)
    dter.Colore = cm_ter_colr(iter).ToArgb()
    dter.Rn = cm_ter_Rn(iter) : dter.DevRn = cm_ter_Rn_Sdev(iter)
    dter.Rt = cm_ter_Rt(iter) : dter.DevRt = cm_ter_Rt_Sdev(iter)
    dter.Delta = cm_ter_De(iter) : dter.DevDelta = cm_ter_De_Sdev(iter)
    dter.Mu = cm_ter_Mu(iter) : dter.DevMu = cm_ter_Mu_Sdev(iter)
    dter.Sr = cm_ter_Sr(iter)
  End Sub

  ''' <summary>
  ''' Copies forest ifor's height, Mux and Muy together with their deviations.
  ''' </summary>
  Friend Sub Imposta(ByVal dfor As OmniaIS.GeoCadutaMassi2D.DatiForesta, ByVal ifor As Integer)
    dfor.Nome = cm_for_desc(ifor)
    dfor.Colore = cm_for_colr(ifor).ToArgb()
    dfor.Hy = cm_for_hz(ifor) : dfor.DevHy = cm_for_hz_sdev(ifor)
    dfor.Mux = cm_for_mx(ifor) : dfor.DevMux = cm_for_mx_sdev(ifor)
    dfor.Muy = cm_for_my(ifor) : dfor.DevMuy = cm_for_my_sdev(ifor)
  End Sub

  ''' <summary>
  ''' Type 0 is a point zone whose Punto1 equals Punto0; any other type is an area between the two
  ''' points. Density is cm_zd_di_pv * 10 / (Gn / 100); if Gn were 1000, an input of 26 would give
  ''' 26.
  ''' </summary>
  Friend Sub Imposta(ByVal dzd As OmniaIS.GeoCadutaMassi2D.DatiPuntoDisgaggio, ByVal opzc As GeoCadutaMassi2D.OpzioniCalcolo, ByVal ifzd As Integer)
    dzd.Nome = cm_zd_desc(ifzd)
    If cm_zd_tipo(ifzd) = 0 Then
      dzd.Tipo = GeoCadutaMassi2D.TipoOrigine.Puntuale
      dzd.Punto0 = New G2dPunto(cm_zd_X0(ifzd), cm_zd_Z0(ifzd))
      dzd.Punto1 = dzd.Punto0
    Else
      dzd.Tipo = GeoCadutaMassi2D.TipoOrigine.Areale
      dzd.Punto0 = New G2dPunto(cm_zd_X0(ifzd), cm_zd_Z0(ifzd))
      dzd.Punto1 = New G2dPunto(cm_zd_X1(ifzd), cm_zd_Z1(ifzd))
    End If
    dzd.Masso.Diametro = cm_zd_di_d(ifzd) : dzd.Masso.DevDiametro = cm_zd_di_d_Sdev(ifzd)
    dzd.Masso.Densita = cm_zd_di_pv(ifzd) * 10 / (opzc.Gn / 100)
    dzd.Masso.Velocita = New G2dVettore(cm_zd_di_velH(ifzd), cm_zd_di_velV(ifzd)) : dzd.Masso.DevVelocita = New G2dVettore(cm_zd_di_velH_Sdev(ifzd), cm_zd_di_velV_Sdev(ifzd))
    dzd.NumeroMassi = cm_zd_di_num(ifzd)
  End Sub

  ''' <summary>
  ''' Copies the eight partial factors of set ifsb one for one.
  ''' </summary>
  Friend Sub Imposta(fsb As OmniaIS.GeoCadutaMassi2D.FsBarriere, ifsb As Integer)
    fsb.GammaDp = cm_bar_fsb_dp(ifsb)
    fsb.GammaRb = cm_bar_fsb_rb(ifsb)
    fsb.GammaVol = cm_bar_fsb_vo(ifsb)
    fsb.GammaGamma = cm_bar_fsb_ga(ifsb)
    fsb.GammaTr = cm_bar_fsb_tr(ifsb)
    fsb.GammaR = cm_bar_fsb_r(ifsb)
    fsb.GammaH = cm_bar_fsb_h(ifsb)
    fsb.GammaE = cm_bar_fsb_e(ifsb)
  End Sub

  ''' <summary>
  ''' True when any edge uses terrain iter through its left vertex; the last vertex's index is not
  ''' checked, in line with how edges are coloured and labelled.
  ''' </summary>
  Public Function TerrenoUsato(ByVal iter As Integer) As Boolean
    For i As Integer = 0 To cm_vrs_VertNum - 2
      If iter = cm_vrs_PunTer(i) Then Return True
    Next
    Return False
  End Function

  ''' <summary>
  ''' Applies the same left-vertex test for forest ifor.
  ''' </summary>
  Public Function ForestaUsata(ByVal ifor As Integer) As Boolean
    For i As Integer = 0 To cm_vrs_VertNum - 2
      If ifor = cm_vrs_PunFor(i) Then Return True
    Next
    Return False
  End Function

  ''' <summary>
  ''' Total number of boulders over all release zones; the diagrams switch to min-max titles when it
  ''' exceeds 1.
  ''' </summary>
  Public Function NumeroTotMassi() As Integer
    Dim num As Integer = 0
    For i As Integer = 0 To cm_zd_nro - 1
      num += cm_zd_di_num(i)
    Next
    Return num
  End Function

#End Region

End Module
