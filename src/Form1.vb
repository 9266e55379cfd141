''' <summary>
''' The main window that Sub Main runs: a menu that reaches the project file commands, the full report and the
''' rock-fall window.
''' </summary>
Public Class Form1

    Private m_cadutaMassi As CadutaMassi

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = g_dp.TitoloProg
    End Sub

    Private Function FiltroProgetto() As String
        Return "File " & g_dp.TitoloProg & " (*." & g_dp.Estensione & ")|*." & g_dp.Estensione
    End Function

    Private Sub NuovoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NuovoToolStripMenuItem.Click
        ResetTutto()
        AggiornaCadutaMassi()
    End Sub

    Private Sub ApriToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ApriToolStripMenuItem.Click
        OpenFileDialog1.Filter = FiltroProgetto()
        If OpenFileDialog1.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        FileApri(OpenFileDialog1.FileName)
        g_dp.NomeFile = OpenFileDialog1.FileName
        AggiornaCadutaMassi()
    End Sub

    ''' <summary>An open rock-fall window shows the data that a new or opened project brings, and no results.</summary>
    Private Sub AggiornaCadutaMassi()
        If m_cadutaMassi Is Nothing OrElse m_cadutaMassi.IsDisposed Then Exit Sub
        m_cadutaMassi.c_ristra.MasDati = cm_cin_rm
        m_cadutaMassi.c_risbar.MasDati = cm_cin_rm
        m_cadutaMassi.c_rissez.MasDati = cm_cin_rm
        m_cadutaMassi.AggiornaTuttoCM()
        m_cadutaMassi.RidisegnaTutto()
    End Sub

    Private Sub SalvaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SalvaToolStripMenuItem.Click
        ' A project that was never saved has only the default name, without a folder.
        If IO.Path.IsPathRooted(g_dp.NomeFile) Then
            FileSalva(g_dp.NomeFile)
        Else
            SalvaConNomeToolStripMenuItem_Click(sender, e)
        End If
    End Sub

    Private Sub SalvaConNomeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SalvaConNomeToolStripMenuItem.Click
        ' The report shares this dialog and sets its own filter.
        SaveFileDialog1.Filter = FiltroProgetto()
        SaveFileDialog1.DefaultExt = g_dp.Estensione
        SaveFileDialog1.FileName = IO.Path.GetFileName(g_dp.NomeFile)
        If SaveFileDialog1.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        g_dp.NomeFile = SaveFileDialog1.FileName
        FileSalva(g_dp.NomeFile)
    End Sub

    Private Sub RelazioneToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RelazioneToolStripMenuItem.Click
        g_dp.ProgSalvaRelazione(SaveFileDialog1, AddressOf CreaRelazioneTotale, True, True, "")
    End Sub

    Private Sub CadutaMassiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CadutaMassiToolStripMenuItem.Click
        If m_cadutaMassi Is Nothing OrElse m_cadutaMassi.IsDisposed Then m_cadutaMassi = New CadutaMassi
        m_cadutaMassi.Show()
        m_cadutaMassi.BringToFront()
    End Sub

    Private Sub EsciToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EsciToolStripMenuItem.Click
        Close()
    End Sub

End Class
