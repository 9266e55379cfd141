''' <summary>
''' The main window that Sub Main runs: a menu that reaches the project file commands.
''' </summary>
Public Class Form1
    Inherits Form

    Private ReadOnly MenuPrincipale As New MenuStrip
    Private ReadOnly OpenFileDialog1 As New OpenFileDialog
    Private ReadOnly SaveFileDialog1 As New SaveFileDialog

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
        Controls.Add(MenuPrincipale)
        MainMenuStrip = MenuPrincipale
        Dim filtro As String = "File " & g_dp.TitoloProg & " (*." & g_dp.Estensione & ")|*." & g_dp.Estensione
        OpenFileDialog1.Filter = filtro
        SaveFileDialog1.Filter = filtro
        SaveFileDialog1.DefaultExt = g_dp.Estensione
    End Sub

    Private Sub Nuovo_Click(sender As Object, e As EventArgs)
        ResetTutto()
    End Sub

    Private Sub Apri_Click(sender As Object, e As EventArgs)
        If OpenFileDialog1.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        FileApri(OpenFileDialog1.FileName)
        g_dp.NomeFile = OpenFileDialog1.FileName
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
        SaveFileDialog1.FileName = IO.Path.GetFileName(g_dp.NomeFile)
        If SaveFileDialog1.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        g_dp.NomeFile = SaveFileDialog1.FileName
        FileSalva(g_dp.NomeFile)
    End Sub

    Private Sub Esci_Click(sender As Object, e As EventArgs)
        Close()
    End Sub

End Class
