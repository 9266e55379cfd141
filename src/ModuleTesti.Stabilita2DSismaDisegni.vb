' Builds the report sections for the plane-sliding check and the seismic parameters, and saves the
' program's drawings as JPEG files for reports. RelazioneStabilita2D writes the st2d_ inputs, the
' section drawing, the adopted coefficients and the safety factors, comparing each factor with
' st2d_coeff_fsmin. Every SalvaDisegno routine follows the same path: it builds a CadDisegno,
' draws into it, rasterises it with Cad.ImmagineBitmap bounded by npixmax, and saves the bitmap as
' JPEG. The trajectory and barrier savers also need cm_cin_rm to be set, and they report failure
' through their Boolean result rather than by throwing.
Option Strict Off
Option Explicit On
Imports OmniaIS

Partial Module ModuleTesti

    ''' <summary>
    ''' Returns a fresh report; it stays empty when st2d_SI is False.
    ''' </summary>
    Public Function CreaRelazioneStabilita2D() As RelRelazione
        Dim rel As New RelRelazione
        RelazioneStabilita2D(rel)
        Return rel
    End Function

    Public Sub RelazioneStabilita2D(rl As RelRelazione)
        ' With the check switched off, nothing is added to rl, not even the title.
        If st2d_SI = False Then Exit Sub
        ' A level-2 heading; it and every paragraph below are passed rl when they are built.
        Dim ETitolo As New RelETitolo("Relazione sulla stabilità per scivolamento piano", 2, rl)
        Dim anom As String
        Dim im As RelEImmagine
        Dim para As RelEParagrafo
        para = New RelEParagrafo(rl)
        para.Inserisci("Per eseguire l'analisi di stabilità per scivolamento planare sono stati inseriti i seguenti dati:")
        para = New RelEParagrafo(rl)
        ' An empty paragraph, used as spacing before the data list.
        para.Inserisci("")
        para = New RelEParagrafo(rl)
        para.Inserisci("- inclinazione del fronte = " & st2d_inc_fr.ToString & "°")
        para = New RelEParagrafo(rl)
        para.Inserisci("- inclinazione del piano superiore = " & st2d_inc_psup.ToString & "°")
        para = New RelEParagrafo(rl)
        para.Inserisci("- inclinazione del piano di scivolamento = " & st2d_inc_psci.ToString & "°")
        para = New RelEParagrafo(rl)
        ' Lengths are listed in cm as stored; the drawing's dimension labels show them in m.
        para.Inserisci("- altezza del pendio = " & st2d_H.ToString & " cm")
        para = New RelEParagrafo(rl)
        para.Inserisci("- altezza giunto di trazione = " & st2d_Z.ToString & " cm")
        para = New RelEParagrafo(rl)
        para.Inserisci("- altezza dell'acqua nel giunto di trazione = " & st2d_Zw.ToString & " cm")
        para = New RelEParagrafo(rl)
        para.Inserisci("- angolo di attrito = " & st2d_phi.ToString & "°")
        para = New RelEParagrafo(rl)
        para.Inserisci("- coesione = " & st2d_c.ToString & " daN/cmq")
        para = New RelEParagrafo(rl)
        para.Inserisci("- peso di volume roccia = " & st2d_gamma.ToString & " daN/cmc")
        para = New RelEParagrafo(rl)
        ' The water unit weight is fixed text, not read from a variable.
        para.Inserisci("- peso di volume acqua = 0.000981 daN/cmc")
        ' The force's inclination and intensity are listed only when an external force is set.
        If st2d_f Then
            para = New RelEParagrafo(rl)
            para.Inserisci("- inclinazione forza esterna = " & st2d_f_inc.ToString & "°")
            para = New RelEParagrafo(rl)
            para.Inserisci("- intensità della forza esterna = " & st2d_f_int.ToString & " daN/cm")
        End If


        ' GetTempFileName gives a new temporary file name; the next call writes the drawing into
        ' it as JPEG, bounded by 800 pixels.
        anom = System.IO.Path.GetTempFileName
        SalvaDisegnoStabilita2D(anom, 800)
        ' The format passed here must match the JPEG written by SalvaDisegnoStabilita2D.
        im = New RelEImmagine(anom, RelImmagine.RelImgFormato.JPG, RelStileImm.RelDimImmagine.Adatta, 17, 12, rl)

        para = New RelEParagrafo(rl)
        para.Inserisci("")
        para = New RelEParagrafo(rl)
        para.Inserisci("coeff. adottati:", New RelStileTes(True, True))
        para = New RelEParagrafo(rl)
        para.Inserisci("- coesione = " & st2d_coeff_c.ToString)
        para = New RelEParagrafo(rl)
        para.Inserisci("- angolo di attrito = " & st2d_coeff_phi.ToString)
        para = New RelEParagrafo(rl)
        para.Inserisci("- gamma roccia= " & st2d_coeff_gamma.ToString)
        para = New RelEParagrafo(rl)
        para.Inserisci("- gamma acqua= " & st2d_coeff_gammaW.ToString)
        para = New RelEParagrafo(rl)
        para.Inserisci("- forza esterna = " & st2d_coeff_forza.ToString)

        para = New RelEParagrafo(rl)
        para.Inserisci("")
        para = New RelEParagrafo(rl)
        para.Inserisci("risultati:", New RelStileTes(True, True))
        para = New RelEParagrafo(rl)
        ' The printed value is rounded, but the test uses the unrounded values. For example, with
        ' fs = 1.304 and a minimum of 1.3, the line reads "1.3 > 1.3 (Verificato)".
        para.Inserisci("- fs = " & Math.Round(st2d_fs, 2).ToString)
        ' The test is strict, so fs equal to the minimum is reported with " < " as not verified.
        If st2d_fs > st2d_coeff_fsmin Then
            para.Inserisci(" > " & Math.Round(st2d_coeff_fsmin, 2).ToString & " (Verificato)")
        Else
            para.Inserisci(" < " & Math.Round(st2d_coeff_fsmin, 2).ToString & " (Non Verificato)")
        End If
        ' The seismic factors, with kv acting upward and then downward, are reported only when the
        ' seismic analysis is on, with the same test as the static factor.
        If SSM1_Si = True Then
            para = New RelEParagrafo(rl)
            para.Inserisci("- fs (kv su) = " & Math.Round(st2d_fs_ssm_kvSu, 2).ToString)
            If st2d_fs_ssm_kvSu > st2d_coeff_fsmin Then
                para.Inserisci(" > " & Math.Round(st2d_coeff_fsmin, 2).ToString & " (Verificato)")
            Else
                para.Inserisci(" < " & Math.Round(st2d_coeff_fsmin, 2).ToString & " (Non Verificato)")
            End If
            para = New RelEParagrafo(rl)
            para.Inserisci("- fs (kv giù) = " & Math.Round(st2d_fs_ssm_kvGiu, 2).ToString)
            If st2d_fs_ssm_kvGiu > st2d_coeff_fsmin Then
                para.Inserisci(" > " & Math.Round(st2d_coeff_fsmin, 2).ToString & " (Verificato)")
            Else
                para.Inserisci(" < " & Math.Round(st2d_coeff_fsmin, 2).ToString & " (Non Verificato)")
            End If
        End If
    End Sub


    Public Function CreaRelazioneSisma() As RelRelazione
        Dim rel As New RelRelazione
        RelazioneSisma(rel)
        Return rel
    End Function
    ''' <summary>
    ''' Lists the seismic inputs and the kh and kv derived from them; the category values have
    ''' underscores turned into spaces.
    ''' </summary>
    Private Sub RelazioneSisma(rl As RelRelazione)
        Dim para As RelEParagrafo

        para = New RelEParagrafo(rl)
        para.Inserisci("L'analisi è stata eseguita in condizioni sismiche; parametri scelti : ", New RelStileTes(True, True))
        para = New RelEParagrafo(rl)
        para.Inserisci("- categoria di sottosuolo = " & SSM1_CatSott.ToString.Replace("_", " "))
        para = New RelEParagrafo(rl)
        para.Inserisci("- categoria topografica = " & SSM1_CatTopo.ToString.Replace("_", " "))
        para = New RelEParagrafo(rl)
        para.Inserisci("- ag = " & SSM1_ag.ToString)
        para = New RelEParagrafo(rl)
        para.Inserisci("- Fo = " & SSM1_Fo.ToString)

        para = New RelEParagrafo(rl)
        para.Inserisci("kv e kh ricavati: ", New RelStileTes(True, True))
        para = New RelEParagrafo(rl)
        ' kh and kv are shown to 4 decimals.
        para.Inserisci("- kh = " & Math.Round(SSm1_kh, 4).ToString)
        para = New RelEParagrafo(rl)
        para.Inserisci("- kv = " & Math.Round(SSm1_kv, 4).ToString)
    End Sub

    ''' <summary>
    ''' Draws the slope, forest, block, barrier and the trajectories selected by tiptr; coet is
    ''' passed to the slope, block and barrier drawings.
    ''' </summary>
    Public Sub SalvaDisegnoCadutaMassi(nf As String, tiptr As Integer, npixmax As Integer, coet As Single)
        Dim cd As New CadDisegno
        Dim im As Image
        cd.ImpostaScala(0.1, 0, 0)
        DisegnaVersante(cd, -1, False, True, coet)
        DisegnaForesta(cd, True)
        DisegnaMasso(cd, True, -1, coet)
        DisegnaBarriera(cd, True, False, coet)
        DisegnaTraiettorie(cd, tiptr)
        im = Cad.ImmagineBitmap(cd, npixmax)
        im.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
        ' The bitmap is released once it is on disk.
        im.Dispose()
    End Sub

    ''' <summary>
    ''' The flags and lc are passed straight to DisegnaGrafici, which decides what the chart holds.
    ''' </summary>
    Public Sub SalvaDisegnoGrafici(nf As String, ene As Boolean, vel As Boolean, hpr As Boolean, ntr As Boolean, npixmax As Integer, lc As String)

        Dim cd As New CadDisegno
        Dim im As Image
        cd.ImpostaScala(0.1, 0, 0)

        DisegnaGrafici(cd, ene, vel, hpr, ntr, lc)
        im = Cad.ImmagineBitmap(cd, npixmax)
        im.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
        im.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the section, dimensions and water but never the external force, whatever st2d_f holds.
    ''' </summary>
    Public Sub SalvaDisegnoStabilita2D(nf As String, npixmax As Integer)

        Dim cd As New CadDisegno
        Dim im As Image
        cd.ImpostaScala(0.1, 0, 0)

        DisegnaStab2D(cd, True, True, True, False)

        im = Cad.ImmagineBitmap(cd, npixmax)
        im.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
        im.Dispose()
    End Sub

    Public Function SalvaDisegnoTraiettoria(itra As Integer, nf As String, npixmax As Integer, _
                                            umcon As UMisConvenzioni, umsis As UMisSistema, _
                                            lc As String) As Boolean
        ' Without a computed result in cm_cin_rm, no file is written and False is returned.
        If cm_cin_rm Is Nothing Then Return False
        Dim cd As New CadDisegno
        cd.ColoreSfondo = Color.White
        Dim opt As New GeoCadutaMassi2DDisegnoCad.OpzioniTraiettoria
        opt.UMConvenzioni = umcon
        opt.UMSistema = umsis
        opt.CodiceLingua = lc
        ' Asks for the 2D motion view of trajectory itra, with line and text scale factors and an
        ' x scale of 5.
        opt.TipoGrafico = GeoCadutaMassi2D.DatiMoto.RappresentazioneMoto2D
        opt.CoefficienteLinee = 0.5
        opt.CoefficienteTesti = 2.5
        opt.Tratti = True
        opt.Parziali = True
        opt.ScalaX = 5.0

        Try
            GeoCadutaMassi2DDisegnoCad.DisegnaTraiettoria(cm_cin_rm, itra, Nothing, cd, opt)
            ' Using disposes the bitmap even when Save throws.
            Using im As Image = Cad.ImmagineBitmap(cd, npixmax)
                im.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
            End Using
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' damo chooses which motion quantity the barrier chart for barrier ibar shows.
    ''' </summary>
    Public Function SalvaDisegnoBarriera(ibar As Integer, nf As String, damo As GeoCadutaMassi2D.DatiMoto, npixmax As Integer, lc As String) As Boolean
        If cm_cin_rm Is Nothing Then Return False
        Dim cd As New CadDisegno
        cd.ColoreSfondo = Color.White
        Dim opt As New GeoCadutaMassi2DDisegnoCad.OpzioniBarriera
        opt.TipoGrafico = damo
        ' The chart is laid out at 400 by 400 drawing units before it is rasterised to npixmax.
        opt.Dimensioni = New G2dVettore(400, 400)
        opt.CodiceLingua = lc

        Try
            GeoCadutaMassi2DDisegnoCad.DisegnaGraficoBarriera(cm_cin_rm, ibar, cd, opt)
            Using im As Image = Cad.ImmagineBitmap(cd, npixmax)
                im.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
            End Using
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

End Module
