Partial Friend Class PrxMasso

    ' dalla struttura dati del calcolo
    Private Sub LeggiVertici()
        ' The two cached points come from the calculation data, as ScriviVertici writes them back.
        m_p0 = New G2dPunto(cm_zd_X0(m_izd), cm_zd_Z0(m_izd))
        m_p1 = New G2dPunto(cm_zd_X1(m_izd), cm_zd_Z1(m_izd))
    End Sub

End Class
