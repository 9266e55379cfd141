<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What Sub Main does once the licence check has let it through: the same program descriptor, the reset and the
''' start-up import. Every test begins here, behind the check.
''' </summary>
Friend Module Avvio

    Friend Sub AvviaDietroLicenza()
        g_dp = New EstDatiProgramma("", OmniaIS.Est.LivelloProtezione.LivelloSviluppo, "IS GeoRocce", "gr", "grc", "", "19",
            New OmniaIS03.Chiave.IndiceModulo() {OmniaIS03.Chiave.IndiceModulo.Tecnica}, "0001")
        ResetTutto()
        FileImportaAvvioProgramma()
    End Sub

    ''' <summary>A new empty folder for the files a test writes.</summary>
    Friend Function CartellaTemporanea() As String
        Dim d As String = IO.Path.Combine(IO.Path.GetTempPath(), "calroria_test_" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>The pixels of the image (every passo-th column and row) whose colour is within tolleranza of the colour,
    ''' the distance being the sum of the differences of red, green and blue.</summary>
    Friend Function PixelVicini(bmp As Bitmap, colore As Color, tolleranza As Integer, Optional passo As Integer = 1) As Integer
        Dim n As Integer = 0
        For x As Integer = 0 To bmp.Width - 1 Step passo
            For y As Integer = 0 To bmp.Height - 1 Step passo
                Dim c = bmp.GetPixel(x, y)
                If Math.Abs(CInt(c.R) - colore.R) + Math.Abs(CInt(c.G) - colore.G) + Math.Abs(CInt(c.B) - colore.B) < tolleranza Then n += 1
            Next
        Next
        Return n
    End Function

End Module

''' <summary>
''' Answers the program's modal windows as a user would, from a timer that ticks inside their modal loop: a file dialog
''' gets the given path (or is cancelled when it is Nothing), the colour dialog gets Colore (or is cancelled when it is
''' Nothing), any other window (a message box) is closed and its caption noted.
''' </summary>
Friend Class Utente
    Implements IDisposable

    Private ReadOnly m_timer As New Timer With {.Interval = 200}
    Private ReadOnly m_percorsi As New Queue(Of String)
    Public ReadOnly Messaggi As New List(Of String)
    Public ReadOnly Finestre As New List(Of String)
    Public Colore As Color? = Nothing

    ''' <param name="percorsi">The answers to the file dialogs, in order; Nothing cancels one.</param>
    Public Sub New(ParamArray percorsi As String())
        For Each p In percorsi
            m_percorsi.Enqueue(p)
        Next
        AddHandler m_timer.Tick, AddressOf Rispondi
        m_timer.Start()
    End Sub

    Private Sub Rispondi(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            ' The progress window of the analysis closes by itself. A window not yet shown takes no clicks: the
            ' next tick answers it.
            If Not f.Modal OrElse Not f.Visible OrElse TypeOf f Is FrmMsgEsecuzioneBgt Then Continue For
            Finestre.Add(f.GetType().Name)
            Dim pulsanti = f.Controls.OfType(Of Button)().ToList()
            Dim conferma = pulsanti.FirstOrDefault(Function(b) b.Text = "Save" OrElse b.Text = "Open")
            If TypeOf f Is FrmColore Then
                If Colore.HasValue Then
                    CType(f, FrmColore).ColColore = Colore.Value
                    CType(f.AcceptButton, Button).PerformClick()
                Else
                    f.Close()
                End If
            ElseIf conferma IsNot Nothing Then
                If Not conferma.CanSelect Then Continue For
                Dim percorso As String = If(m_percorsi.Count > 0, m_percorsi.Dequeue(), Nothing)
                If percorso Is Nothing Then
                    pulsanti.First(Function(b) b.Text = "Cancel").PerformClick()
                Else
                    f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = percorso
                    conferma.PerformClick()
                End If
            Else
                Messaggi.Add(f.Text)
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_timer.Stop()
        m_timer.Dispose()
    End Sub

End Class
