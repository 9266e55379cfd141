Imports OmniaIS
Partial Public Class CadutaMassi
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Order matters here: raise the flag, build the controls, clear the flag, then scale the
    ''' fonts.
    ''' </summary>
    Public Sub New()

        ' The flag is raised before InitializeComponent because setting control values there
        ' already fires change events through the WithEvents handlers. Those handlers can check it
        ' to tell layout loading apart from user edits.
        m_DisattivaEvento = True

        ' This call is required by the designer.
        InitializeComponent()

        ' The flag is cleared only after the whole layout exists, so later value changes count as
        ' edits. Fonts are scaled afterwards against 96, the standard Windows DPI at 100% scaling.
        m_DisattivaEvento = False
        ' Add any initialization after the InitializeComponent() call.
        WGui.ScalaFontDpi(Me, 96)

    End Sub

End Class
