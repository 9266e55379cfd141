' Replacement for the maker's OmniaIS library (not available): the panel column CtrPanColonna and its collapsible
' sections CtrPanTendina, written from their callers in src/.

Namespace OmniaIS

    ''' <summary>
    ''' A column that stacks its children from the top, in their top-to-bottom order, 3 px from the edges and 6 px
    ''' apart, each as wide as the column; it stacks them again whenever one changes size (a section that collapses).
    ''' With AutoSize its height follows its children.
    ''' </summary>
    Public Class CtrPanColonna
        Inherits Panel

        Private Const Bordo As Integer = 3
        Private Const Spazio As Integer = 6

        Private m_inLayout As Boolean

        Public Sub New()
            AutoSizeMode = AutoSizeMode.GrowAndShrink
        End Sub

        ''' <summary>The children in their top-to-bottom order (ties keep the order they were added in).</summary>
        Private Function Figli() As List(Of Control)
            Dim lista As New List(Of Control)
            For Each c As Control In Controls
                If c.Visible Then lista.Add(c)
            Next
            Dim ordine As New Dictionary(Of Control, Integer)
            For i As Integer = 0 To lista.Count - 1
                ordine(lista(i)) = i
            Next
            lista.Sort(Function(a, b)
                           Dim d As Integer = a.Top.CompareTo(b.Top)
                           If d <> 0 Then Return d
                           Return ordine(a).CompareTo(ordine(b))
                       End Function)
            Return lista
        End Function

        Private Function AltezzaPila(pila As List(Of Control)) As Integer
            If pila.Count = 0 Then Return 0
            Dim h As Integer = Bordo
            For Each c As Control In pila
                h += c.Height + Spazio
            Next
            Return h - Spazio + Bordo + (Height - ClientSize.Height)
        End Function

        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            If m_inLayout Then Return
            m_inLayout = True
            Try
                Dim pila As List(Of Control) = Figli()
                Dim y As Integer = Bordo
                Dim w As Integer = Math.Max(0, ClientSize.Width - 2 * Bordo)
                For Each c As Control In pila
                    c.SetBounds(Bordo, y, w, c.Height)
                    y += c.Height + Spazio
                Next
                If AutoSize Then
                    Dim h As Integer = AltezzaPila(pila)
                    If Height <> h Then Height = h
                End If
            Finally
                m_inLayout = False
            End Try
        End Sub

        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Return New Size(Width, AltezzaPila(Figli()))
        End Function
    End Class

    ''' <summary>
    ''' A collapsible section: a 20 px title bar painted with the title gradient, the image and the title, over a body
    ''' painted with the background gradient. A click on the title bar closes the section to its title bar or opens
    ''' it again to its height. Children docked Fill take the body below the title bar.
    ''' </summary>
    Public Class CtrPanTendina
        Inherits Panel

        Private Const AltezzaTitolo As Integer = 20

        Private m_titolo As String = ""
        Private m_immagine As Image
        Private m_sfondo0 As Color = SystemColors.Control
        Private m_sfondo1 As Color = SystemColors.Control
        Private m_sfondoTitolo0 As Color = SystemColors.ControlDark
        Private m_sfondoTitolo1 As Color = SystemColors.ControlLight
        Private m_testoTitolo As Color = SystemColors.ControlText
        Private m_aperta As Boolean = True
        Private m_altezzaAperta As Integer

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.UserPaint, True)
        End Sub

        Public Property PanTitolo As String
            Get
                Return m_titolo
            End Get
            Set(value As String)
                m_titolo = If(value, "")
                Invalidate()
            End Set
        End Property

        ''' <summary>An image drawn at the left of the title (16 x 16), or Nothing.</summary>
        Public Property PanImmagine As Image
            Get
                Return m_immagine
            End Get
            Set(value As Image)
                m_immagine = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Body gradient, from the top (0) to the bottom (1).</summary>
        Public Property PanColoreSfondo0 As Color
            Get
                Return m_sfondo0
            End Get
            Set(value As Color)
                m_sfondo0 = value
                Invalidate()
            End Set
        End Property

        Public Property PanColoreSfondo1 As Color
            Get
                Return m_sfondo1
            End Get
            Set(value As Color)
                m_sfondo1 = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Title bar gradient, from the left (0) to the right (1).</summary>
        Public Property PanColoreSfondoTitolo0 As Color
            Get
                Return m_sfondoTitolo0
            End Get
            Set(value As Color)
                m_sfondoTitolo0 = value
                Invalidate()
            End Set
        End Property

        Public Property PanColoreSfondoTitolo1 As Color
            Get
                Return m_sfondoTitolo1
            End Get
            Set(value As Color)
                m_sfondoTitolo1 = value
                Invalidate()
            End Set
        End Property

        Public Property PanColoreTestoTitolo As Color
            Get
                Return m_testoTitolo
            End Get
            Set(value As Color)
                m_testoTitolo = value
                Invalidate()
            End Set
        End Property

        ''' <summary>The body: the client area below the title bar.</summary>
        Public Overrides ReadOnly Property DisplayRectangle As Rectangle
            Get
                Dim cr As Rectangle = ClientRectangle
                Return New Rectangle(0, AltezzaTitolo, cr.Width, Math.Max(0, cr.Height - AltezzaTitolo))
            End Get
        End Property

        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            Dim cr As Rectangle = ClientRectangle
            If cr.Width <= 0 OrElse cr.Height <= 0 Then Return
            Dim corpo As New Rectangle(0, AltezzaTitolo, cr.Width, cr.Height - AltezzaTitolo)
            If corpo.Height > 0 Then
                Using b As New LinearGradientBrush(corpo, m_sfondo0, m_sfondo1, LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(b, corpo)
                End Using
            End If
            Dim barra As New Rectangle(0, 0, cr.Width, Math.Min(AltezzaTitolo, cr.Height))
            Using b As New LinearGradientBrush(New Rectangle(0, 0, cr.Width, AltezzaTitolo), m_sfondoTitolo0, m_sfondoTitolo1,
                                               LinearGradientMode.Horizontal)
                e.Graphics.FillRectangle(b, barra)
            End Using
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim cr As Rectangle = ClientRectangle
            If cr.Width <= 0 OrElse cr.Height <= 0 Then Return
            Dim x As Integer = 2
            If m_immagine IsNot Nothing Then
                e.Graphics.DrawImage(m_immagine, New Rectangle(x, (AltezzaTitolo - 16) \ 2, 16, 16))
                x += 18
            End If
            Dim testo As New Rectangle(x, 0, Math.Max(0, cr.Width - x - 16), AltezzaTitolo)
            Using f As New Font(Font, FontStyle.Bold)
                TextRenderer.DrawText(e.Graphics, m_titolo, f, testo, m_testoTitolo,
                                      TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis Or
                                      TextFormatFlags.SingleLine)
            End Using
            ' A small triangle at the right: pointing up when open (a click closes), down when closed.
            Dim cx As Integer = cr.Width - 10
            Dim cy As Integer = AltezzaTitolo \ 2
            Dim punte As Point()
            If m_aperta Then
                punte = {New Point(cx - 4, cy + 2), New Point(cx + 4, cy + 2), New Point(cx, cy - 2)}
            Else
                punte = {New Point(cx - 4, cy - 2), New Point(cx + 4, cy - 2), New Point(cx, cy + 2)}
            End If
            Using b As New SolidBrush(m_testoTitolo)
                e.Graphics.FillPolygon(b, punte)
            End Using
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If e.Button = MouseButtons.Left AndAlso e.Y < AltezzaTitolo Then Commuta()
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Cursor = If(e.Y < AltezzaTitolo, Cursors.Hand, Cursors.Default)
        End Sub

        ''' <summary>Closes the section to its title bar, or opens it again to the height it had.</summary>
        Private Sub Commuta()
            If m_aperta Then
                m_altezzaAperta = Height
                m_aperta = False
                Height = AltezzaTitolo + (Height - ClientSize.Height)
            Else
                m_aperta = True
                Height = m_altezzaAperta
            End If
            Invalidate()
        End Sub
    End Class

End Namespace
