' Replacement for the maker's OmniaIS library (not available): window helpers (WGui), written from their callers in
' src/.
Namespace OmniaIS

    Public NotInheritable Class WGui

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Fits the fonts of a window laid out in pixels at dpiRiferimento (with AutoScaleMode None) to the screen's
        ''' dpi: every font set on ctl or on a control inside it is resized by dpiRiferimento / dpi, so that text keeps
        ''' the pixel size it had in the design and still fits its controls. Fonts inherited from the parent follow.
        ''' Nothing changes when the screen has the design dpi.
        ''' </summary>
        Public Shared Sub ScalaFontDpi(ctl As Control, dpiRiferimento As Integer)
            If ctl Is Nothing OrElse dpiRiferimento <= 0 Then Return
            Dim dpi As Single
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                dpi = g.DpiY
            End Using
            If dpi <= 0 Then Return
            Dim scala As Single = dpiRiferimento / dpi
            If Math.Abs(scala - 1.0F) < 0.01F Then Return

            ' The fonts set on each control are collected first: a font inherited from the parent (the very same
            ' object) must not be scaled twice.
            Dim propri As New List(Of KeyValuePair(Of Control, Font))
            RaccogliFont(ctl, propri)
            For Each kv As KeyValuePair(Of Control, Font) In propri
                Dim f As Font = kv.Value
                kv.Key.Font = New Font(f.FontFamily, f.SizeInPoints * scala, f.Style, GraphicsUnit.Point, f.GdiCharSet, f.GdiVerticalFont)
            Next
        End Sub

        Private Shared Sub RaccogliFont(c As Control, propri As List(Of KeyValuePair(Of Control, Font)))
            If c.Parent Is Nothing OrElse c.Font IsNot c.Parent.Font Then
                propri.Add(New KeyValuePair(Of Control, Font)(c, c.Font))
            End If
            For Each figlio As Control In c.Controls
                RaccogliFont(figlio, propri)
            Next
        End Sub
    End Class

End Namespace
