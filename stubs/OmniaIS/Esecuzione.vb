' Replacement for the maker's OmniaIS library (not available): the window that runs a job and shows its messages, with its listeners, written from their callers in src/.
Namespace OmniaIS

    ''' <summary>Kinds of message.</summary>
    Public Class Msg
        Public Enum TipoMessaggio
            Informazione
            Attenzione
            ErrGrave
        End Enum
    End Class

    ''' <summary>Levels of error.</summary>
    Public Class Err
        Public Enum LivelloErrore
            Normale
        End Enum
    End Class

    ''' <summary>Collects the messages of a job and tells whoever listens.</summary>
    Public Class MsgAscoltatore
        Public Event MessaggioRicevuto(testo As String, tipo As Msg.TipoMessaggio)

        Public Sub Messaggio(testo As String, tipo As Msg.TipoMessaggio)
            RaiseEvent MessaggioRicevuto(testo, tipo)
        End Sub
    End Class

    ''' <summary>Collects the errors of a job; each one is also passed on as a message of kind ErrGrave.</summary>
    Public Class ErrAscoltatore
        Private ReadOnly m_msg As MsgAscoltatore

        Public Sub New()
        End Sub

        Public Sub New(msg As MsgAscoltatore)
            m_msg = msg
        End Sub

        Public Sub Errore(testo As String, livello As Err.LivelloErrore)
            If m_msg IsNot Nothing Then m_msg.Messaggio(testo, Msg.TipoMessaggio.ErrGrave)
        End Sub
    End Class

    ''' <summary>What a job receives: where to send its messages and its errors.</summary>
    Public Interface IMsgEsecuzione
        ReadOnly Property MsgAscoltatore As MsgAscoltatore
        ReadOnly Property ErrAscoltatore As ErrAscoltatore
    End Interface

    ''' <summary>
    ''' A window that, once shown, runs MsgFunzioneAvvio on the window's thread (the job may call
    ''' Application.DoEvents to show its messages) and lists its messages. With OpzioniChiusura.Modale it
    ''' closes itself when the job ends, unless the job reported an error or a serious message: then it
    ''' stays open until the user closes it. With Automatica it always closes at the end.
    ''' </summary>
    Public Class FrmMsgEsecuzioneBgt
        Inherits Form
        Implements IMsgEsecuzione

        Public Delegate Sub FunzioneEsecuzione(ies As IMsgEsecuzione)

        Public Enum OpzioniChiusura
            Modale
        End Enum

        Private ReadOnly m_msg As New MsgAscoltatore
        Private ReadOnly m_err As ErrAscoltatore
        Private ReadOnly m_lista As New ListBox
        Private ReadOnly m_chiudi As New Button
        Private m_gravi As Integer

        Public Property MsgOpzioniChiusura As OpzioniChiusura = OpzioniChiusura.Modale
        Public Property MsgFunzioneAvvio As FunzioneEsecuzione
        ''' <summary>Show the list of messages (otherwise only the window's title tells that the job runs).</summary>
        Public Property MsgMostraMessaggi As Boolean = True

        Public Sub New()
            m_err = New ErrAscoltatore(m_msg)
            AddHandler m_msg.MessaggioRicevuto, AddressOf Mostra
            Text = "Esecuzione"
            StartPosition = FormStartPosition.CenterParent
            Size = New Size(520, 320)
            MinimizeBox = False
            MaximizeBox = False
            m_lista.Dock = DockStyle.Fill
            m_lista.IntegralHeight = False
            m_chiudi.Text = "Chiudi"
            m_chiudi.Dock = DockStyle.Bottom
            m_chiudi.Enabled = False
            AddHandler m_chiudi.Click, Sub() Close()
            Controls.Add(m_lista)
            Controls.Add(m_chiudi)
        End Sub

        Public ReadOnly Property MsgAscoltatore As MsgAscoltatore Implements IMsgEsecuzione.MsgAscoltatore
            Get
                Return m_msg
            End Get
        End Property

        Public ReadOnly Property ErrAscoltatore As ErrAscoltatore Implements IMsgEsecuzione.ErrAscoltatore
            Get
                Return m_err
            End Get
        End Property

        Private Sub Mostra(testo As String, tipo As Msg.TipoMessaggio)
            If tipo = Msg.TipoMessaggio.ErrGrave Then m_gravi += 1
            Dim riga As String = testo
            If tipo = Msg.TipoMessaggio.Attenzione Then riga = "! " & testo
            If tipo = Msg.TipoMessaggio.ErrGrave Then riga = "X " & testo
            m_lista.Items.Add(riga)
            m_lista.TopIndex = Math.Max(0, m_lista.Items.Count - 1)
        End Sub

        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            m_lista.Visible = MsgMostraMessaggi
            Refresh()
            Try
                If MsgFunzioneAvvio IsNot Nothing Then MsgFunzioneAvvio.Invoke(Me)
            Catch ex As Exception
                m_err.Errore(ex.Message, Err.LivelloErrore.Normale)
            End Try
            If m_gravi = 0 Then
                Close()
            Else
                m_lista.Visible = True
                m_chiudi.Enabled = True
            End If
        End Sub
    End Class

End Namespace
