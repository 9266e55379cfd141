' Replacement for the maker's OmniaIS library (not available): the colour dialog FrmColore, written from its callers
' in src/.
Namespace OmniaIS

    ''' <summary>
    ''' A colour dialog: a grid of colours, the chosen colour beside the old one, "Altri colori..." for any colour
    ''' (the system colour dialog), OK and Annulla. ColColore is the colour shown when it opens and the one chosen
    ''' when ShowDialog returns DialogResult.OK. A double click on a colour chooses it and closes with OK.
    ''' </summary>
    Public Class FrmColore
        Inherits Form

        Private Const Lato As Integer = 22
        Private Const Colonne As Integer = 8

        Private Shared ReadOnly s_tavolozza As Color() = {
            Color.FromArgb(255, 128, 128), Color.FromArgb(255, 255, 128), Color.FromArgb(128, 255, 128), Color.FromArgb(0, 255, 128),
            Color.FromArgb(128, 255, 255), Color.FromArgb(0, 128, 255), Color.FromArgb(255, 128, 192), Color.FromArgb(255, 128, 255),
            Color.FromArgb(255, 0, 0), Color.FromArgb(255, 255, 0), Color.FromArgb(128, 255, 0), Color.FromArgb(0, 255, 64),
            Color.FromArgb(0, 255, 255), Color.FromArgb(0, 128, 192), Color.FromArgb(128, 128, 192), Color.FromArgb(255, 0, 255),
            Color.FromArgb(128, 64, 64), Color.FromArgb(255, 128, 64), Color.FromArgb(0, 255, 0), Color.FromArgb(0, 128, 128),
            Color.FromArgb(0, 64, 128), Color.FromArgb(128, 128, 255), Color.FromArgb(128, 0, 64), Color.FromArgb(255, 0, 128),
            Color.FromArgb(128, 0, 0), Color.FromArgb(255, 128, 0), Color.FromArgb(0, 128, 0), Color.FromArgb(0, 128, 64),
            Color.FromArgb(0, 0, 255), Color.FromArgb(0, 0, 160), Color.FromArgb(128, 0, 128), Color.FromArgb(128, 0, 255),
            Color.FromArgb(64, 0, 0), Color.FromArgb(128, 64, 0), Color.FromArgb(0, 64, 0), Color.FromArgb(0, 64, 64),
            Color.FromArgb(0, 0, 128), Color.FromArgb(0, 0, 64), Color.FromArgb(64, 0, 64), Color.FromArgb(64, 0, 128),
            Color.FromArgb(0, 0, 0), Color.FromArgb(128, 128, 0), Color.FromArgb(128, 128, 64), Color.FromArgb(128, 128, 128),
            Color.FromArgb(64, 128, 128), Color.FromArgb(192, 192, 192), Color.FromArgb(230, 230, 230), Color.FromArgb(255, 255, 255)}

        Private ReadOnly m_vecchio As Panel
        Private ReadOnly m_nuovo As Panel
        Private m_colore As Color = Color.Black

        Public Sub New()
            Text = "Colore"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            Dim righe As Integer = (s_tavolozza.Length + Colonne - 1) \ Colonne
            Dim larTavolozza As Integer = Colonne * (Lato + 4)
            For i As Integer = 0 To s_tavolozza.Length - 1
                Dim p As New Panel With {
                    .BackColor = s_tavolozza(i),
                    .BorderStyle = BorderStyle.FixedSingle,
                    .Bounds = New Rectangle(10 + (i Mod Colonne) * (Lato + 4), 10 + (i \ Colonne) * (Lato + 4), Lato, Lato),
                    .Cursor = Cursors.Hand}
                AddHandler p.Click, AddressOf Campione_Click
                AddHandler p.DoubleClick, AddressOf Campione_DoubleClick
                Controls.Add(p)
            Next
            Dim y As Integer = 10 + righe * (Lato + 4) + 6
            m_vecchio = New Panel With {.BorderStyle = BorderStyle.FixedSingle, .Bounds = New Rectangle(10, y, larTavolozza \ 2 - 4, 30)}
            m_nuovo = New Panel With {.BorderStyle = BorderStyle.FixedSingle,
                                      .Bounds = New Rectangle(10 + larTavolozza \ 2, y, larTavolozza \ 2 - 4, 30)}
            Controls.Add(m_vecchio)
            Controls.Add(m_nuovo)
            y += 38
            Dim altri As New Button With {.Text = "Altri colori...", .Bounds = New Rectangle(10, y, larTavolozza - 4, 24)}
            AddHandler altri.Click, AddressOf Altri_Click
            Controls.Add(altri)
            y += 32
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK,
                                       .Bounds = New Rectangle(10, y, larTavolozza \ 2 - 4, 24)}
            Dim annulla As New Button With {.Text = "Annulla", .DialogResult = DialogResult.Cancel,
                                            .Bounds = New Rectangle(10 + larTavolozza \ 2, y, larTavolozza \ 2 - 4, 24)}
            Controls.Add(ok)
            Controls.Add(annulla)
            AcceptButton = ok
            CancelButton = annulla
            ClientSize = New Size(larTavolozza + 16, y + 34)
            ImpostaColore(m_colore, True)
        End Sub

        ''' <summary>The colour: set before ShowDialog to start from it, read after OK for the one chosen.</summary>
        Public Property ColColore As Color
            Get
                Return m_colore
            End Get
            Set(value As Color)
                ImpostaColore(value, True)
            End Set
        End Property

        Private Sub ImpostaColore(c As Color, anchePrecedente As Boolean)
            m_colore = c
            m_nuovo.BackColor = Color.FromArgb(255, c)
            If anchePrecedente Then m_vecchio.BackColor = Color.FromArgb(255, c)
        End Sub

        Private Sub Campione_Click(sender As Object, e As EventArgs)
            ImpostaColore(DirectCast(sender, Panel).BackColor, False)
        End Sub

        Private Sub Campione_DoubleClick(sender As Object, e As EventArgs)
            ImpostaColore(DirectCast(sender, Panel).BackColor, False)
            DialogResult = DialogResult.OK
        End Sub

        Private Sub Altri_Click(sender As Object, e As EventArgs)
            Using d As New ColorDialog With {.Color = m_colore, .FullOpen = True}
                If d.ShowDialog(Me) = DialogResult.OK Then ImpostaColore(d.Color, False)
            End Using
        End Sub
    End Class

End Namespace
