''' <summary>
''' The main window that Sub Main runs: a menu that reaches the project file commands, the full report and the
''' rock-fall window.
''' </summary>
Public Class Form1
    Inherits Form

    Private ReadOnly MenuPrincipale As New MenuStrip
    Private ReadOnly OpenFileDialog1 As New OpenFileDialog
    Private ReadOnly SaveFileDialog1 As New SaveFileDialog
    Private m_cadutaMassi As CadutaMassi

    Public Sub New()
        Text = g_dp.TitoloProg
        Size = New Size(800, 600)
        Dim menuFile As New ToolStripMenuItem("File")
        menuFile.DropDownItems.Add("Nuovo", Nothing, AddressOf Nuovo_Click)
        menuFile.DropDownItems.Add("Apri...", Nothing, AddressOf Apri_Click)
        menuFile.DropDownItems.Add("Salva", Nothing, AddressOf Salva_Click)
        menuFile.DropDownItems.Add("Salva con nome...", Nothing, AddressOf SalvaConNome_Click)
        menuFile.DropDownItems.Add(New ToolStripSeparator)
        menuFile.DropDownItems.Add("Esci", Nothing, AddressOf Esci_Click)
        MenuPrincipale.Items.Add(menuFile)
        MenuPrincipale.Items.Add("Relazione", Nothing, AddressOf Relazione_Click)
        MenuPrincipale.Items.Add("Caduta massi", Nothing, AddressOf CadutaMassi_Click)
        Controls.Add(MenuPrincipale)
        MainMenuStrip = MenuPrincipale
    End Sub

    Private Function FiltroProgetto() As String
        Return "File " & g_dp.TitoloProg & " (*." & g_dp.Estensione & ")|*." & g_dp.Estensione
    End Function

    Private Sub Nuovo_Click(sender As Object, e As EventArgs)
        ResetTutto()
        AggiornaCadutaMassi()
    End Sub

    Private Sub Apri_Click(sender As Object, e As EventArgs)
        OpenFileDialog1.Filter = FiltroProgetto()
        If OpenFileDialog1.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        FileApri(OpenFileDialog1.FileName)
        g_dp.NomeFile = OpenFileDialog1.FileName
        AggiornaCadutaMassi()
    End Sub

    ''' <summary>An open rock-fall window shows the data that a new or opened project brings.</summary>
    Private Sub AggiornaCadutaMassi()
        If m_cadutaMassi Is Nothing OrElse m_cadutaMassi.IsDisposed Then Exit Sub
        m_cadutaMassi.AggiornaTuttoCM()
        m_cadutaMassi.RidisegnaTutto()
    End Sub

    Private Sub Salva_Click(sender As Object, e As EventArgs)
        ' A project that was never saved has only the default name, without a folder.
        If IO.Path.IsPathRooted(g_dp.NomeFile) Then
            FileSalva(g_dp.NomeFile)
        Else
            SalvaConNome_Click(sender, e)
        End If
    End Sub

    Private Sub SalvaConNome_Click(sender As Object, e As EventArgs)
        ' The report shares this dialog and sets its own filter.
        SaveFileDialog1.Filter = FiltroProgetto()
        SaveFileDialog1.DefaultExt = g_dp.Estensione
        SaveFileDialog1.FileName = IO.Path.GetFileName(g_dp.NomeFile)
        If SaveFileDialog1.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        g_dp.NomeFile = SaveFileDialog1.FileName
        FileSalva(g_dp.NomeFile)
    End Sub

    Private Sub Relazione_Click(sender As Object, e As EventArgs)
        g_dp.ProgSalvaRelazione(SaveFileDialog1, AddressOf CreaRelazioneTotale, True, True, "")
    End Sub

    Private Sub CadutaMassi_Click(sender As Object, e As EventArgs)
        If m_cadutaMassi Is Nothing OrElse m_cadutaMassi.IsDisposed Then m_cadutaMassi = New CadutaMassi
        m_cadutaMassi.Show()
        m_cadutaMassi.BringToFront()
    End Sub

    Private Sub Esci_Click(sender As Object, e As EventArgs)
        Close()
    End Sub

End Class
