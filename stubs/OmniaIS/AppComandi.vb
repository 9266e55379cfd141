' Replacement for the maker's OmniaIS library (not available): the command queue of the drawing and its standard commands, written from their callers in src/.

Namespace OmniaIS

    ''' <summary>
    ''' An interactive command fed with the drawing's mouse events by an AppCodaComandi. It tells what
    ''' input it waits for (Richiesta) and when it has finished (Terminato).
    ''' </summary>
    Public MustInherit Class AppComando
        Friend Terminato As Boolean
        Friend Richiesta As String = ""

        Friend Overridable Sub Inizia()
        End Sub

        Friend Overridable Sub MouseClick(e As CtrMiniCad.ISCadMouseEventArgs)
        End Sub

        Friend Overridable Sub MouseMove(e As CtrMiniCad.ISCadMouseEventArgs)
        End Sub
    End Class

    ''' <summary>
    ''' The running commands, at most NumeroMax; the mouse input goes to the last one started. When a
    ''' command asks for input IsCmdRichiesta is raised; when it has finished it leaves the queue and
    ''' IsCmdEseguito is raised.
    ''' </summary>
    Public Class AppCodaComandi
        Inherits Component

        Public Class AppComandoEventArgs
            Inherits EventArgs

            Friend Sub New(cmd As AppComando)
            End Sub
        End Class

        Public Class AppRichiestaEventArgs
            Inherits EventArgs

            Friend Sub New(testo As String)
            End Sub
        End Class

        Public Event IsCmdEseguito(sender As Object, e As AppComandoEventArgs)
        Public Event IsCmdRichiesta(sender As Object, e As AppRichiestaEventArgs)

        Private ReadOnly m_comandi As New List(Of AppComando)
        Private m_max As Integer = 1

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>How many commands may run at once (one inside another).</summary>
        <DefaultValue(1)>
        Public Property NumeroMax As Integer
            Get
                Return m_max
            End Get
            Set(value As Integer)
                m_max = Math.Max(1, value)
            End Set
        End Property

        ''' <summary>The running commands.</summary>
        <Browsable(False)>
        Public ReadOnly Property Numero As Integer
            Get
                Return m_comandi.Count
            End Get
        End Property

        ''' <summary>Starts cmd; False when NumeroMax commands are already running.</summary>
        Public Function Avvia(cmd As AppComando) As Boolean
            If m_comandi.Count >= m_max Then Return False
            m_comandi.Add(cmd)
            cmd.Inizia()
            Segui(cmd, "")
            Return True
        End Function

        Public Sub DatiCadMouseClick(sender As Object, e As CtrMiniCad.ISCadMouseEventArgs)
            Inoltra(Sub(cmd) cmd.MouseClick(e))
        End Sub

        Public Sub DatiCadMouseMove(sender As Object, e As CtrMiniCad.ISCadMouseEventArgs)
            Inoltra(Sub(cmd) cmd.MouseMove(e))
        End Sub

        ''' <summary>Gives the mouse input to the last command started and follows it up.</summary>
        Private Sub Inoltra(input As Action(Of AppComando))
            If m_comandi.Count = 0 Then Return
            Dim cmd As AppComando = m_comandi(m_comandi.Count - 1)
            Dim prima As String = cmd.Richiesta
            input(cmd)
            Segui(cmd, prima)
        End Sub

        ''' <summary>After a command has had its input: it leaves when finished, or its new request is told.</summary>
        Private Sub Segui(cmd As AppComando, richiestaPrima As String)
            If cmd.Terminato Then
                m_comandi.Remove(cmd)
                RaiseEvent IsCmdEseguito(Me, New AppComandoEventArgs(cmd))
            ElseIf cmd.Richiesta <> richiestaPrima Then
                RaiseEvent IsCmdRichiesta(Me, New AppRichiestaEventArgs(cmd.Richiesta))
            End If
        End Sub
    End Class

    Public NotInheritable Class AppComandiStandard

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Moves the grips caught by CtrMiniCad.CadNodiBlocca: they follow the mouse (from the anchor
        ''' (x, y), snapped to the grid when snapping is on) through PcImposta(..., False), and the next
        ''' click puts them down for good with PcImposta(..., True), releases them and ends the command.
        ''' </summary>
        Public Class CadSpostaNodi
            Inherits AppComando

            Private ReadOnly m_cad As CtrMiniCad
            Private ReadOnly m_base As G2dPunto
            Private ReadOnly m_nodi As List(Of CtrMiniCad.NodoBloccato)

            Public Sub New(cad As CtrMiniCad, x As Double, y As Double)
                m_cad = cad
                m_base = New G2dPunto(x, y)
                m_nodi = cad.NodiBloccati()
                Richiesta = "Posizione finale dei nodi"
            End Sub

            Friend Overrides Sub Inizia()
                If m_nodi.Count = 0 Then Terminato = True
            End Sub

            Friend Overrides Sub MouseMove(e As CtrMiniCad.ISCadMouseEventArgs)
                Sposta(e.PuntoReale, False)
            End Sub

            Friend Overrides Sub MouseClick(e As CtrMiniCad.ISCadMouseEventArgs)
                Sposta(e.PuntoReale, True)
                m_cad.NodiRilascia()
                Terminato = True
            End Sub

            Private Sub Sposta(p As G2dPunto, pdef As Boolean)
                Dim d As New G2dVettore(m_base, m_cad.Intrappola(p))
                For Each n As CtrMiniCad.NodoBloccato In m_nodi
                    n.Elemento.PcImposta(n.Indice, n.Origine + d, pdef)
                Next
                m_cad.Ridisegna()
            End Sub
        End Class

    End Class

End Namespace
