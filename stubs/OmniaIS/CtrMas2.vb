' Replacement for the maker's OmniaIS library (not available): the result controls of the rock-fall window (trajectories, barriers, sections), written from their callers in src/.
' The tables show the results in the units of the program's reports: m, m/s, kJ (internal cm, cm/s, J).
' Numeric cells hold their values (Integer counts and indexes from 1, Double in those units); the column format only sets the decimals shown.
Namespace OmniaIS

    ''' <summary>The read-only tables of the result controls.</summary>
    Friend Module CtrMas2Griglie

        Friend Function NuovaGriglia() As DataGridView
            Dim g As New DataGridView
            g.ReadOnly = True
            g.AllowUserToAddRows = False
            g.AllowUserToDeleteRows = False
            g.AllowUserToResizeRows = False
            g.AllowUserToOrderColumns = False
            g.RowHeadersVisible = False
            g.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            g.MultiSelect = False
            g.BackgroundColor = SystemColors.Window
            g.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            Return g
        End Function

        ''' <summary>Adds a column; formato is the .NET format of numeric cells ("" for text).</summary>
        Friend Sub AggiungiColonna(g As DataGridView, titolo As String, formato As String, larghezza As Integer)
            Dim c As New DataGridViewTextBoxColumn
            c.HeaderText = titolo
            c.SortMode = DataGridViewColumnSortMode.NotSortable
            c.Width = larghezza
            If formato <> "" Then
                c.DefaultCellStyle.Format = formato
                c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
            g.Columns.Add(c)
        End Sub

    End Module

    ''' <summary>A result control: it shows the analysis given as MasDati and fills its tables again when it changes.</summary>
    Public MustInherit Class CtrMas2Risultati
        Inherits UserControl

        Protected m_dati As GeoCadutaMassi2D.DatiAnalisi

        ''' <summary>The analysis shown; Nothing empties the tables.</summary>
        Public Property MasDati As GeoCadutaMassi2D.DatiAnalisi
            Get
                Return m_dati
            End Get
            Set(value As GeoCadutaMassi2D.DatiAnalisi)
                m_dati = value
                Riempi()
            End Set
        End Property

        Protected MustOverride Sub Riempi()
    End Class

    ''' <summary>
    ''' The trajectories of an analysis (one row each, row i = trajectory i) and, below, the events of
    ''' the selected trajectory (row j = event j).
    ''' </summary>
    Public Class CtrMas2Traiettorie
        Inherits CtrMas2Risultati

        Private ReadOnly m_traiettorie As DataGridView
        Private ReadOnly m_eventi As DataGridView

        Public Sub New()
            m_traiettorie = NuovaGriglia()
            m_traiettorie.Dock = DockStyle.Top
            m_traiettorie.Height = 250
            AggiungiColonna(m_traiettorie, "n.", "0", 45)
            AggiungiColonna(m_traiettorie, "zona", "0", 45)
            AggiungiColonna(m_traiettorie, "D [cm]", "N1", 60)
            AggiungiColonna(m_traiettorie, "m [kg]", "N2", 75)
            AggiungiColonna(m_traiettorie, "n.e.", "0", 45)
            AggiungiColonna(m_traiettorie, "t [s]", "N2", 60)
            AggiungiColonna(m_traiettorie, "E max [kJ]", "N3", 80)
            AggiungiColonna(m_traiettorie, "V max [m/s]", "N2", 80)
            AggiungiColonna(m_traiettorie, "dx max [m]", "N2", 75)
            AggiungiColonna(m_traiettorie, "arresto", "", 140)

            m_eventi = NuovaGriglia()
            m_eventi.Dock = DockStyle.Fill
            AggiungiColonna(m_eventi, "n.", "0", 45)
            AggiungiColonna(m_eventi, "t [s]", "N3", 60)
            AggiungiColonna(m_eventi, "evento", "", 120)
            AggiungiColonna(m_eventi, "x [m]", "N2", 65)
            AggiungiColonna(m_eventi, "z [m]", "N2", 65)
            AggiungiColonna(m_eventi, "V dopo [m/s]", "N2", 80)
            AggiungiColonna(m_eventi, "E prima [kJ]", "N3", 80)
            AggiungiColonna(m_eventi, "E dopo [kJ]", "N3", 80)
            AggiungiColonna(m_eventi, "moto", "", 110)

            ' the Fill grid is added first so that the Top grid takes its place before it
            Controls.Add(m_eventi)
            Controls.Add(m_traiettorie)
            AddHandler m_traiettorie.SelectionChanged, AddressOf Traiettorie_SelectionChanged
        End Sub

        Protected Overrides Sub Riempi()
            m_eventi.Rows.Clear()
            m_traiettorie.Rows.Clear()
            If m_dati Is Nothing Then Return
            Dim tt As GeoCadutaMassi2D.DatiTraiettorie = m_dati.DatiTraiettorie
            For i As Integer = 0 To tt.NumeroTraiettorie - 1
                Dim tr As GeoCadutaMassi2D.DatiTraiettoria = tt(i)
                m_traiettorie.Rows.Add(i + 1, tr.Masso.IndiceOrigine + 1,
                                       tr.Masso.Diametro, tr.Masso.Massa, tr.NumeroEventi,
                                       m_dati.TempoTraiettoria(i),
                                       m_dati.TraiettoriaEmax(i) / 1000.0,
                                       m_dati.TraiettoriaVmax(i) / 100.0,
                                       m_dati.TraiettoriaDmax(i) / 100.0,
                                       GeoCadutaMassi2D.TestoArresto(tr.Arresto, "it"))
            Next
            RiempiEventi()
        End Sub

        Private Sub Traiettorie_SelectionChanged(sender As Object, e As EventArgs)
            RiempiEventi()
        End Sub

        ''' <summary>The events of the trajectory of the current row.</summary>
        Private Sub RiempiEventi()
            m_eventi.Rows.Clear()
            If m_dati Is Nothing OrElse m_traiettorie.CurrentRow Is Nothing Then Return
            Dim tr As GeoCadutaMassi2D.DatiTraiettoria = m_dati.DatiTraiettorie(m_traiettorie.CurrentRow.Index)
            For j As Integer = 0 To tr.NumeroEventi - 1
                Dim ev As GeoCadutaMassi2D.DatiEvento = tr(j)
                m_eventi.Rows.Add(j + 1, ev.Tempo, TestoEvento(ev),
                                  ev.Punto.x / 100.0, ev.Punto.y / 100.0, ev.Velocita1.Modulo / 100.0,
                                  ev.EnergiaTr0 / 1000.0, ev.EnergiaTr1 / 1000.0, TestoMoto(ev.Moto1))
            Next
        End Sub

        Private Shared Function TestoEvento(ev As GeoCadutaMassi2D.DatiEvento) As String
            Select Case ev.Tipo
                Case GeoCadutaMassi2D.TipoEvento.Distacco
                    Return "distacco"
                Case GeoCadutaMassi2D.TipoEvento.Terreno
                    Return String.Format("terreno [segm. {0}]", ev.IndiceA + 1)
                Case GeoCadutaMassi2D.TipoEvento.Barriera
                    Return String.Format("barriera [{0}]", ev.IndiceA + 1)
                Case GeoCadutaMassi2D.TipoEvento.EvBarrTat
                    Return String.Format("sorvolo barriera [{0}]", ev.IndiceA + 1)
                Case GeoCadutaMassi2D.TipoEvento.Forza
                    Return String.Format("foresta [segm. {0}]", ev.IndiceA + 1)
                Case Else
                    Return "fine"
            End Select
        End Function

        Private Shared Function TestoMoto(m As GeoCadutaMassi2D.TipoMoto) As String
            Select Case m
                Case GeoCadutaMassi2D.TipoMoto.VoloLibero
                    Return "volo libero"
                Case GeoCadutaMassi2D.TipoMoto.VoloRallentato
                    Return "volo rallentato"
                Case GeoCadutaMassi2D.TipoMoto.Rototraslazione
                    Return "rototraslazione"
                Case Else
                    Return "fermo"
            End Select
        End Function

    End Class

    ''' <summary>
    ''' One row per barrier (row b = barrier b): the blocks that reached it (impacts, and fly-overs when
    ''' the analysis counts them), the blocks it held, and the largest value and the 95th percentile of
    ''' the energy, speed and height along the barrier of those blocks.
    ''' </summary>
    Public Class CtrMas2Barriere
        Inherits CtrMas2Risultati

        Private ReadOnly m_barriere As DataGridView

        Public Sub New()
            m_barriere = NuovaGriglia()
            m_barriere.Dock = DockStyle.Fill
            AggiungiColonna(m_barriere, "n.", "0", 40)
            AggiungiColonna(m_barriere, "barriera", "", 110)
            AggiungiColonna(m_barriere, "H [m]", "N2", 55)
            AggiungiColonna(m_barriere, "passaggi", "0", 60)
            AggiungiColonna(m_barriere, "impatti", "0", 55)
            AggiungiColonna(m_barriere, "trattenuti", "0", 65)
            AggiungiColonna(m_barriere, "E max [kJ]", "N3", 75)
            AggiungiColonna(m_barriere, "E 95% [kJ]", "N3", 75)
            AggiungiColonna(m_barriere, "V max [m/s]", "N2", 75)
            AggiungiColonna(m_barriere, "V 95% [m/s]", "N2", 75)
            AggiungiColonna(m_barriere, "h max [m]", "N2", 65)
            AggiungiColonna(m_barriere, "h 95% [m]", "N2", 65)
            Controls.Add(m_barriere)
        End Sub

        Protected Overrides Sub Riempi()
            m_barriere.Rows.Clear()
            If m_dati Is Nothing Then Return
            Dim bb As GeoCadutaMassi2D.DatiBarriere = m_dati.DatiBarriere
            For b As Integer = 0 To bb.NumeroBarriere - 1
                Dim rb As GeoCadutaMassi2D.RisultatiBarriera = bb(b)
                m_barriere.Rows.Add(b + 1, rb.Barriera.Nome, rb.Barriera.Altezza / 100.0,
                                    rb.NumeroPassaggi, rb.NumeroImpatti, rb.NumeroTrattenuti,
                                    rb.Percentile(Function(p) p.Energia, 100.0) / 1000.0,
                                    rb.Percentile(Function(p) p.Energia, 95.0) / 1000.0,
                                    rb.Percentile(Function(p) p.Velocita, 100.0) / 100.0,
                                    rb.Percentile(Function(p) p.Velocita, 95.0) / 100.0,
                                    rb.Percentile(Function(p) p.Altezza, 100.0) / 100.0,
                                    rb.Percentile(Function(p) p.Altezza, 95.0) / 100.0)
            Next
        End Sub

    End Class

    ''' <summary>
    ''' One row per section (row k = section k): its x, the number of trajectories crossing it and the
    ''' extremes of their energy, speed and height above the profile. The extremes are empty for a
    ''' section that no trajectory crosses.
    ''' </summary>
    Public Class CtrMas2Sezioni
        Inherits CtrMas2Risultati

        Private ReadOnly m_sezioni As DataGridView

        Public Sub New()
            m_sezioni = NuovaGriglia()
            m_sezioni.Dock = DockStyle.Fill
            AggiungiColonna(m_sezioni, "n.", "0", 45)
            AggiungiColonna(m_sezioni, "x [m]", "N2", 60)
            AggiungiColonna(m_sezioni, "n.tr.", "0", 45)
            AggiungiColonna(m_sezioni, "E max [kJ]", "N3", 75)
            AggiungiColonna(m_sezioni, "E min [kJ]", "N3", 75)
            AggiungiColonna(m_sezioni, "V max [m/s]", "N2", 75)
            AggiungiColonna(m_sezioni, "V min [m/s]", "N2", 75)
            AggiungiColonna(m_sezioni, "h max [m]", "N2", 65)
            AggiungiColonna(m_sezioni, "h min [m]", "N2", 65)
            Controls.Add(m_sezioni)
        End Sub

        Protected Overrides Sub Riempi()
            m_sezioni.Rows.Clear()
            If m_dati Is Nothing Then Return
            Dim ss As GeoCadutaMassi2D.DatiSezioni = m_dati.DatiSezioni
            For k As Integer = 0 To ss.NumeroSezioni - 1
                Dim s As GeoCadutaMassi2D.DatiSezione = ss(k)
                If s.NumTr = 0 Then
                    m_sezioni.Rows.Add(k + 1, s.X / 100.0, 0)
                Else
                    m_sezioni.Rows.Add(k + 1, s.X / 100.0, s.NumTr,
                                       s.MaxEcin / 1000.0, s.MinEcin / 1000.0,
                                       s.MaxVtr / 100.0, s.MinVtr / 100.0,
                                       s.MaxHpr / 100.0, s.MinHpr / 100.0)
                End If
            Next
        End Sub

    End Class

End Namespace
