Imports System.Drawing.Drawing2D

Partial Module ModuleTesti
#Region "RMR"

    '-----------------------------------------RMR-----------------------------------------------------------------

    Public Function RMRTestoP1() As String
        ' Maps the module-level selection rmr_p1_scelto to an Italian text giving the chosen
        ' strength range and its score. Each listed enum member returns a fixed string. Any value
        ' not listed falls to Case Else and yields "INDETERMINATO". Every text function below
        ' follows the same pattern, so a new enum member needs its own Case or it will print as
        ' undetermined.
        Select Case rmr_p1_scelto
            Case Module1_grc.RMRSceltaP1.MaggioreDi250
                ' The score appears only inside the literal, and the function returns no number.
                ' Changing a score means editing this text by hand, and callers cannot reliably
                ' read a score back out of it.
                Return ("> 250 [MPa], corrispondente al parametro 15")

            Case Module1_grc.RMRSceltaP1.Tra100E250
                Return ("tra 100 e 250 [MPa], corrispondente al parametro 12")

            ' Scores are not evenly spaced: 15, 12, 7, 4, 2, 1, 0 from the strongest band down. A
            ' range that is one band lower does not always lose the same number of points.
            Case Module1_grc.RMRSceltaP1.Tra50E100
                Return ("tra 50 e 100 [MPa], corrispondente al parametro 7")

            Case Module1_grc.RMRSceltaP1.Tra25E50
                Return ("tra 25 e 50 [MPa], corrispondente al parametro 4")

            Case Module1_grc.RMRSceltaP1.Tra5E25
                Return ("tra 5 e 25 [MPa], corrispondente al parametro 2")

            Case Module1_grc.RMRSceltaP1.Tra1E5
                Return ("tra 1 e 5 [MPa], corrispondente al parametro 1")

            Case Module1_grc.RMRSceltaP1.MinoreDi1
                Return ("< 1 [MPa], corrispondente al parametro 0")
            Case Else
                ' Reached for any value of rmr_p1_scelto that matches none of the seven cases
                ' above.
                Return ("INDETERMINATO")
        End Select
    End Function

    Public Function RMRTestoP2() As String
        ' Percentage bands run from high to low, and the score falls from 20 to 3 as the
        ' percentage drops. For example, Tra50E75 gives 13 and Tra25E50 gives 8.
        Select Case rmr_p2_scelto
            Case Module1_grc.RMRSceltaP2.Tra90E100
                Return ("tra 90 e 100%, corrispondente al parametro 20")

            Case Module1_grc.RMRSceltaP2.Tra75E90
                Return ("tra 75 e 90%, corrispondente al parametro 17")

            Case Module1_grc.RMRSceltaP2.Tra50E75
                Return ("tra 50 e 75%, corrispondente al parametro 13")

            Case Module1_grc.RMRSceltaP2.Tra25E50
                Return ("tra 25 e 50%, corrispondente al parametro 8")

            Case Module1_grc.RMRSceltaP2.MinoreDi25
                Return ("minore del 25%, corrispondente al parametro 3")
            Case Else
                ' Any value of rmr_p2_scelto outside the five listed bands ends up here.
                Return ("INDETERMINATO")
        End Select
    End Function

    Public Function RMRTestoP3() As String
        ' Bands mix units. The first three are in metres and the last two in millimetres, so
        ' Tra60E200 (60–200 mm) sits directly below Tra0p2E0p6 (0.2–0.6 m). Each text keeps the
        ' unit its band uses.
        Select Case rmr_p3_scelto
            Case Module1_grc.RMRSceltaP3.MaggioreDi2
                Return ("> 2 m, corrispondente al parametro 20")

            Case Module1_grc.RMRSceltaP3.Tra0p6E2
                Return ("tra 0.6 e 2 m, corrispondente al parametro 15")

            Case Module1_grc.RMRSceltaP3.Tra0p2E0p6
                Return ("tra 0.2 e 0.6 m, corrispondente al parametro 10")

            ' 60–200 mm is 0.06–0.2 m, which continues the metre bands above without overlap and
            ' scores 8, between 10 and 5.
            Case Module1_grc.RMRSceltaP3.Tra60E200
                Return ("tra 60 e 200 mm, corrispondente al parametro 8")

            Case Module1_grc.RMRSceltaP3.MinoreDi60
                Return ("< di 60 mm, corrispondente al parametro 5")
            Case Else
                Return ("INDETERMINATO")
        End Select
    End Function

    Public Function RMRTestoP4() As String
        ' Scores drop from 30 for very rough, tight joints to 0 for soft filling over 5 mm.
        Select Case rmr_p4_scelto
            Case Module1_grc.RMRSceltaP4.MoltoScabre
                Return ("molto scabre, non continue, non separate, lembi duri, corrispondente al parametro 30")

            ' PocoScabreD and PocoScabreS share the same roughness and separation text and differ
            ' only in hard versus soft walls. That single difference is worth 5 points (25 versus
            ' 20).
            Case Module1_grc.RMRSceltaP4.PocoScabreD
                Return ("poco scabre, separazione < 1 mm, lembi duri, corrispondente al parametro 25")

            Case Module1_grc.RMRSceltaP4.PocoScabreS
                Return ("poco scabre, separazione < 1 mm, lembi soffici, corrispondente al parametro 20")

            Case Module1_grc.RMRSceltaP4.Lisce
                Return ("lisce o con riempimento (< 5 mm) giunti aperti (1-5 mm) e continui, corrispondente al parametro 10")

            Case Module1_grc.RMRSceltaP4.RiempS
                Return ("riempimento soffice (> 5 mm), corrispondente al parametro 0")
            Case Else
                Return ("INDETERMINATO")
        End Select
    End Function

    Public Function RMRTestoP5() As String
        ' Water-inflow bands read rmr_p5_scelto. Scores fall as inflow rises, from 15 for no
        ' inflow down to 0 above 125 l/min.
        Select Case rmr_p5_scelto
            Case Module1_grc.RMRSceltaP5.Nessuna
                Return ("nessuna, corrispondente al parametro 15")

            ' Bands are in litres per minute. The thresholds 10, 25 and 125 separate the middle
            ' three cases, with scores 10, 7 and 4.
            Case Module1_grc.RMRSceltaP5.MinoreDi10
                Return ("< 10 l/min, corrispondente al parametro 10")

            Case Module1_grc.RMRSceltaP5.Tra10E25
                Return ("tra 10 e 25 l/min, corrispondente al parametro 7")

            Case Module1_grc.RMRSceltaP5.Tra25E125
                Return ("tra 25 e 125 l/min, corrispondente al parametro 4")

            Case Module1_grc.RMRSceltaP5.MaggioreDi125
                Return ("> 125 l/min, corrispondente al parametro 0")
            Case Else
                Return ("INDETERMINATO")
        End Select
    End Function

    Public Function RMR89TestoP5() As String
        ' Uses the same texts and the same RMRSceltaP5 enum as RMRTestoP5, but reads the separate
        ' selection rmr89_p5_scelto. The two functions can therefore report different bands at the
        ' same time, and editing one leaves the other unchanged.
        Select Case rmr89_p5_scelto
            Case Module1_grc.RMRSceltaP5.Nessuna
                Return ("nessuna, corrispondente al parametro 15")

            Case Module1_grc.RMRSceltaP5.MinoreDi10
                Return ("< 10 l/min, corrispondente al parametro 10")

            Case Module1_grc.RMRSceltaP5.Tra10E25
                Return ("tra 10 e 25 l/min, corrispondente al parametro 7")

            Case Module1_grc.RMRSceltaP5.Tra25E125
                Return ("tra 25 e 125 l/min, corrispondente al parametro 4")

            Case Module1_grc.RMRSceltaP5.MaggioreDi125
                Return ("> 125 l/min, corrispondente al parametro 0")
            Case Else
                ' Any value of rmr89_p5_scelto not matched above returns the undetermined text.
                Return ("INDETERMINATO")
        End Select
    End Function

    Public Function RMRTestoP6() As String
        ' Two-level lookup. The outer Select picks the orientation class from rmr_p6i_scelto, and
        ' the inner one picks the type of work from rmr_p6o_scelto. Both selections must hold
        ' listed values. If the inner value is not listed, the inner Select finishes without
        ' returning, control leaves the outer Select as well, and the final Return gives
        ' "INDETERMINATO".
        Select Case rmr_p6i_scelto
            ' The most favourable orientation gives 0 for every type of work, so this branch never
            ' lowers the total.
            Case Module1_grc.RMRSceltaP6tipoInclinazione.MoltoFavorevole
                Select Case rmr_p6o_scelto
                    Case Module1_grc.RMRSceltaP6tipoOpera.Gallerie
                        Return ("molto favorevole e Gallerie come tipologia opera, corrispondente al parametro 0")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Fondazioni
                        Return ("molto favorevole e Fondazioni come tipologia opera, corrispondente al parametro 0")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Pendii
                        Return ("molto favorevole e Pendii come tipologia opera, corrispondente al parametro 0")
                End Select
            ' From here on the adjustment is negative and grows with the type of work. For the
            ' favourable case, Gallerie and Fondazioni both give -2 while Pendii gives -5.
            Case Module1_grc.RMRSceltaP6tipoInclinazione.Favorevole
                Select Case rmr_p6o_scelto
                    Case Module1_grc.RMRSceltaP6tipoOpera.Gallerie
                        Return ("favorevole e Gallerie come tipologia opera, corrispondente al parametro -2")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Fondazioni
                        Return ("favorevole e Fondazioni come tipologia opera, corrispondente al parametro -2")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Pendii
                        Return ("favorevole e Pendii come tipologia opera, corrispondente al parametro -5")
                End Select
            ' With mediocre orientation, the spread between types of work widens: Gallerie -5,
            ' Fondazioni -7, Pendii -25.
            Case Module1_grc.RMRSceltaP6tipoInclinazione.Mediocre
                Select Case rmr_p6o_scelto
                    Case Module1_grc.RMRSceltaP6tipoOpera.Gallerie
                        Return ("mediocre e Gallerie come tipologia opera, corrispondente al parametro -5")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Fondazioni
                        Return ("mediocre e Fondazioni come tipologia opera, corrispondente al parametro -7")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Pendii
                        Return ("mediocre e Pendii come tipologia opera, corrispondente al parametro -25")
                End Select
            ' Unfavourable orientation: Gallerie -10, Fondazioni -15, Pendii -50. Pendii takes by
            ' far the largest penalty in every non-zero row.
            Case Module1_grc.RMRSceltaP6tipoInclinazione.Sfavorevole
                Select Case rmr_p6o_scelto
                    Case Module1_grc.RMRSceltaP6tipoOpera.Gallerie
                        Return ("sfavorevole e Gallerie come tipologia opera, corrispondente al parametro -10")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Fondazioni
                        Return ("sfavorevole e Fondazioni come tipologia opera, corrispondente al parametro -15")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Pendii
                        Return ("sfavorevole e Pendii come tipologia opera, corrispondente al parametro -50")
                End Select
            ' The worst row, where Pendii reaches -60, the lowest value in the whole table.
            Case Module1_grc.RMRSceltaP6tipoInclinazione.MoltoSfavorevole
                Select Case rmr_p6o_scelto
                    Case Module1_grc.RMRSceltaP6tipoOpera.Gallerie
                        Return ("molto sfavorevole e Gallerie come tipologia opera, corrispondente al parametro -12")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Fondazioni
                        Return ("molto sfavorevole e Fondazioni come tipologia opera, corrispondente al parametro -25")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Pendii
                        Return ("molto sfavorevole e Pendii come tipologia opera, corrispondente al parametro -60")
                End Select

        End Select
        ' Reached when rmr_p6i_scelto matches no class, or when a valid class is paired with a
        ' value of rmr_p6o_scelto that is not listed.
        Return ("INDETERMINATO")
    End Function

    Public Function RMR89TestoP6() As String
        ' Mirrors RMRTestoP6 with the same enums and texts, but reads rmr89_p6i_scelto and
        ' rmr89_p6o_scelto. That pair of selections is independent of the one used by RMRTestoP6.
        Select Case rmr89_p6i_scelto
            Case Module1_grc.RMRSceltaP6tipoInclinazione.MoltoFavorevole
                Select Case rmr89_p6o_scelto
                    Case Module1_grc.RMRSceltaP6tipoOpera.Gallerie
                        Return ("molto favorevole e Gallerie come tipologia opera, corrispondente al parametro 0")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Fondazioni
                        Return ("molto favorevole e Fondazioni come tipologia opera, corrispondente al parametro 0")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Pendii
                        Return ("molto favorevole e Pendii come tipologia opera, corrispondente al parametro 0")
                End Select
            ' Same values as the RMRTestoP6 table; a change to either table must be copied by hand
            ' to keep them aligned.
            Case Module1_grc.RMRSceltaP6tipoInclinazione.Favorevole
                Select Case rmr89_p6o_scelto
                    Case Module1_grc.RMRSceltaP6tipoOpera.Gallerie
                        Return ("favorevole e Gallerie come tipologia opera, corrispondente al parametro -2")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Fondazioni
                        Return ("favorevole e Fondazioni come tipologia opera, corrispondente al parametro -2")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Pendii
                        Return ("favorevole e Pendii come tipologia opera, corrispondente al parametro -5")
                End Select
            Case Module1_grc.RMRSceltaP6tipoInclinazione.Mediocre
                Select Case rmr89_p6o_scelto
                    Case Module1_grc.RMRSceltaP6tipoOpera.Gallerie
                        Return ("mediocre e Gallerie come tipologia opera, corrispondente al parametro -5")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Fondazioni
                        Return ("mediocre e Fondazioni come tipologia opera, corrispondente al parametro -7")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Pendii
                        Return ("mediocre e Pendii come tipologia opera, corrispondente al parametro -25")
                End Select
            Case Module1_grc.RMRSceltaP6tipoInclinazione.Sfavorevole
                Select Case rmr89_p6o_scelto
                    Case Module1_grc.RMRSceltaP6tipoOpera.Gallerie
                        Return ("sfavorevole e Gallerie come tipologia opera, corrispondente al parametro -10")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Fondazioni
                        Return ("sfavorevole e Fondazioni come tipologia opera, corrispondente al parametro -15")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Pendii
                        Return ("sfavorevole e Pendii come tipologia opera, corrispondente al parametro -50")
                End Select
            Case Module1_grc.RMRSceltaP6tipoInclinazione.MoltoSfavorevole
                Select Case rmr89_p6o_scelto
                    Case Module1_grc.RMRSceltaP6tipoOpera.Gallerie
                        Return ("molto sfavorevole e Gallerie come tipologia opera, corrispondente al parametro -12")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Fondazioni
                        Return ("molto sfavorevole e Fondazioni come tipologia opera, corrispondente al parametro -25")
                    Case Module1_grc.RMRSceltaP6tipoOpera.Pendii
                        Return ("molto sfavorevole e Pendii come tipologia opera, corrispondente al parametro -60")
                End Select

        End Select
        ' Returned for an unlisted orientation class or an unlisted type of work, as in
        ' RMRTestoP6.
        Return ("INDETERMINATO")
    End Function
#End Region
#Region "GSI"

    '-------------------------------------------------------------GSI------------------------------------------------------------

    Public Function GSITestoP1() As String
        ' Counterpart of RMRTestoP1 that reads gsi_p1_scelto and matches against GSISceltaP1. The
        ' texts and scores are identical to the RMR version, yet the two are separate literals, so
        ' editing one table does not affect the other.
        Select Case gsi_p1_scelto
            Case Module1_grc.GSISceltaP1.MaggioreDi250
                Return ("> 250 [MPa], corrispondente al parametro 15")

            Case Module1_grc.GSISceltaP1.Tra100E250
                Return ("tra 100 e 250 [MPa], corrispondente al parametro 12")

            Case Module1_grc.GSISceltaP1.Tra50E100
                Return ("tra 50 e 100 [MPa], corrispondente al parametro 7")

            Case Module1_grc.GSISceltaP1.Tra25E50
                Return ("tra 25 e 50 [MPa], corrispondente al parametro 4")

            Case Module1_grc.GSISceltaP1.Tra5E25
                Return ("tra 5 e 25 [MPa], corrispondente al parametro 2")

            Case Module1_grc.GSISceltaP1.Tra1E5
                Return ("tra 1 e 5 [MPa], corrispondente al parametro 1")

            Case Module1_grc.GSISceltaP1.MinoreDi1
                Return ("< 1 [MPa], corrispondente al parametro 0")

            ' Any value of gsi_p1_scelto outside the seven listed members lands here.
            Case Else
                Return ("INDETERMINATO")
        End Select
    End Function

    Public Function GSITestoP2() As String
        ' Same five percentage bands and scores as RMRTestoP2, keyed on gsi_p2_scelto and the
        ' GSISceltaP2 enum.
        Select Case gsi_p2_scelto
            Case Module1_grc.GSISceltaP2.Tra90E100
                Return ("tra 90 e 100%, corrispondente al parametro 20")

            Case Module1_grc.GSISceltaP2.Tra75E90
                Return ("tra 75 e 90%, corrispondente al parametro 17")

            Case Module1_grc.GSISceltaP2.Tra50E75
                Return ("tra 50 e 75%, corrispondente al parametro 13")

            Case Module1_grc.GSISceltaP2.Tra25E50
                Return ("tra 25 e 50%, corrispondente al parametro 8")

            Case Module1_grc.GSISceltaP2.MinoreDi25
                Return ("minore del 25%, corrispondente al parametro 3")
            Case Else
                Return ("INDETERMINATO")
        End Select
    End Function

    Public Function GSITestoP3() As String
        ' Same metre and millimetre bands as RMRTestoP3, keyed on gsi_p3_scelto and the
        ' GSISceltaP3 enum.
        Select Case gsi_p3_scelto
            Case Module1_grc.GSISceltaP3.MaggioreDi2
                Return ("> 2 m, corrispondente al parametro 20")

            Case Module1_grc.GSISceltaP3.Tra0p6E2
                Return ("tra 0.6 e 2 m, corrispondente al parametro 15")

            Case Module1_grc.GSISceltaP3.Tra0p2E0p6
                Return ("tra 0.2 e 0.6 m, corrispondente al parametro 10")

            Case Module1_grc.GSISceltaP3.Tra60E200
                Return ("tra 60 e 200 mm, corrispondente al parametro 8")

            Case Module1_grc.GSISceltaP3.MinoreDi60
                Return ("< di 60 mm, corrispondente al parametro 5")
            Case Else
                Return ("INDETERMINATO")
        End Select
    End Function

    Public Function GSITestoP4() As String
        ' Same joint-condition texts as RMRTestoP4, keyed on gsi_p4_scelto and the GSISceltaP4
        ' enum.
        Select Case gsi_p4_scelto
            Case Module1_grc.GSISceltaP4.MoltoScabre
                Return ("molto scabre, non continue, non separate, lembi duri, corrispondente al parametro 30")

            Case Module1_grc.GSISceltaP4.PocoScabreD
                Return ("poco scabre, separazione < 1 mm, lembi duri, corrispondente al parametro 25")

            Case Module1_grc.GSISceltaP4.PocoScabreS
                Return ("poco scabre, separazione < 1 mm, lembi soffici, corrispondente al parametro 20")

            Case Module1_grc.GSISceltaP4.Lisce
                Return ("lisce o con riempimento (< 5 mm) giunti aperti (1-5 mm) e continui, corrispondente al parametro 10")

            Case Module1_grc.GSISceltaP4.RiempS
                Return ("riempimento soffice (> 5 mm), corrispondente al parametro 0")
            Case Else
                Return ("INDETERMINATO")
        End Select
    End Function

    Public Function GSITestoP6() As String
        ' Orientation adjustment with the same nesting and values as RMRTestoP6, reading
        ' gsi_p6i_scelto and gsi_p6o_scelto with the GSI enums. An unlisted inner value again
        ' falls through both Selects to the final Return.
        Select Case gsi_p6i_scelto
            Case Module1_grc.GSISceltaP6tipoInclinazione.MoltoFavorevole
                Select Case gsi_p6o_scelto
                    Case Module1_grc.GSISceltaP6tipoOpera.Gallerie
                        Return ("molto favorevole e Gallerie come tipologia opera, corrispondente al parametro 0")
                    Case Module1_grc.GSISceltaP6tipoOpera.Fondazioni
                        Return ("molto favorevole e Fondazioni come tipologia opera, corrispondente al parametro 0")
                    Case Module1_grc.GSISceltaP6tipoOpera.Pendii
                        Return ("molto favorevole e Pendii come tipologia opera, corrispondente al parametro 0")
                End Select
            Case Module1_grc.GSISceltaP6tipoInclinazione.Favorevole
                Select Case gsi_p6o_scelto
                    Case Module1_grc.GSISceltaP6tipoOpera.Gallerie
                        Return ("favorevole e Gallerie come tipologia opera, corrispondente al parametro -2")
                    Case Module1_grc.GSISceltaP6tipoOpera.Fondazioni
                        Return ("favorevole e Fondazioni come tipologia opera, corrispondente al parametro -2")
                    Case Module1_grc.GSISceltaP6tipoOpera.Pendii
                        Return ("favorevole e Pendii come tipologia opera, corrispondente al parametro -5")
                End Select
            Case Module1_grc.GSISceltaP6tipoInclinazione.Mediocre
                Select Case gsi_p6o_scelto
                    Case Module1_grc.GSISceltaP6tipoOpera.Gallerie
                        Return ("mediocre e Gallerie come tipologia opera, corrispondente al parametro -5")
                    Case Module1_grc.GSISceltaP6tipoOpera.Fondazioni
                        Return ("mediocre e Fondazioni come tipologia opera, corrispondente al parametro -7")
                    Case Module1_grc.GSISceltaP6tipoOpera.Pendii
                        Return ("mediocre e Pendii come tipologia opera, corrispondente al parametro -25")
                End Select
            Case Module1_grc.GSISceltaP6tipoInclinazione.Sfavorevole
                Select Case gsi_p6o_scelto
                    Case Module1_grc.GSISceltaP6tipoOpera.Gallerie
                        Return ("sfavorevole e Gallerie come tipologia opera, corrispondente al parametro -10")
                    Case Module1_grc.GSISceltaP6tipoOpera.Fondazioni
                        Return ("sfavorevole e Fondazioni come tipologia opera, corrispondente al parametro -15")
                    Case Module1_grc.GSISceltaP6tipoOpera.Pendii
                        Return ("sfavorevole e Pendii come tipologia opera, corrispondente al parametro -50")
                End Select
            Case Module1_grc.GSISceltaP6tipoInclinazione.MoltoSfavorevole
                Select Case gsi_p6o_scelto
                    Case Module1_grc.GSISceltaP6tipoOpera.Gallerie
                        Return ("molto sfavorevole e Gallerie come tipologia opera, corrispondente al parametro -12")
                    Case Module1_grc.GSISceltaP6tipoOpera.Fondazioni
                        Return ("molto sfavorevole e Fondazioni come tipologia opera, corrispondente al parametro -25")
                    Case Module1_grc.GSISceltaP6tipoOpera.Pendii
                        Return ("molto sfavorevole e Pendii come tipologia opera, corrispondente al parametro -60")
                End Select

        End Select
        ' Reached whenever either GSI selection has no matching case.
        Return ("INDETERMINATO")
    End Function
#End Region

#Region "Q"

    '-------------------------------------------------SELECT Q------------------------------------------------------------------

    'ja==================================================================================================
    Function QTestoJa() As String
        ' Select Case matches values, not positions, so the order of cases does not affect the
        ' result. ZonaDIRoccia (9) can sit after RiempArgilla (10). PatinaPocaArg and
        ' ParticelleDiSabbia are distinct members that both give 4.
        Select Case q_ja_scelto
            Case Module1_grc.QSceltaJa.RiempImpNonRamm
                ' The only fractional value in this table. The score is written with a dot as
                ' decimal separator inside the literal, whatever the culture.
                Return ("riempimento impermeabile, non rammollente, cementante, resistente, corrispondente al parametro 0.75")
            Case Module1_grc.QSceltaJa.ParetiNonAlt
                Return ("pareti non alterate, presente alterazione in tracce, corrispondente al parametro 1")
            Case Module1_grc.QSceltaJa.LembiDebAlt
                Return ("lembi debolmente alterati,patine sui lembi stessi con minerali non rammollenti, corrispondente al parametro 2")
            Case Module1_grc.QSceltaJa.PatinaSiltosa
                Return ("patina siltosa - sabbioso limosa, non rammollente, corrispondente al parametro 3")
            Case Module1_grc.QSceltaJa.PatinaPocaArg
                Return ("patine con poca argilla o simili (argille debolmente espansive), corrispondente al parametro 4")
            Case Module1_grc.QSceltaJa.ParticelleDiSabbia
                Return ("particelle di sabbia, roccia frantumata ma in assenza di argilla, corrispondente al parametro 4")
            Case Module1_grc.QSceltaJa.RiempArgillosiF
                Return ("riempimenti argillosi, fortemente sovraconsolidati, corrispondente al parametro 6")
            Case Module1_grc.QSceltaJa.RiempArgillosiM
                Return ("riempimenti argillosi, mediamente o debolmente sovraconsolidati, corrispondente al parametro 8")
            Case Module1_grc.QSceltaJa.RiempArgilla
                Return ("riempimenti con argilla rigonfiante, corrispondente al parametro 10")
            Case Module1_grc.QSceltaJa.ZonaDIRoccia
                Return ("zone di roccia fratturata e argilla, corrispondente al parametro 9")
            Case Module1_grc.QSceltaJa.ZonaArgillaSil
                Return ("zone di argilla siltosa o sabbiosa con piccole % di argilla rammollente, corrispondente al parametro 5")
            Case Module1_grc.QSceltaJa.ZonaArgilla
                Return ("zone prevalentemente in argilla, corrispondente al parametro 15")
            Case Else
                Return ("INDETERMINATO")
        End Select
    End Function
    'jn==================================================================================================
    Function QTestoJn() As String
        ' Scores rise with the number of joint sets, from 0.75 for massive rock to 20 for heavily
        ' crushed rock. Each "R" member (extra random joints) scores higher than the same count
        ' without it. For example, DueFam gives 4 and DueFamR gives 6.
        Select Case q_jn_scelto
            Case Module1_grc.QSceltaJn.Massivo
                Return ("massivo, pochi giunti, corrispondente al parametro 0.75")
            Case Module1_grc.QSceltaJn.UnaFam
                Return ("una famiglia, corrispondente al parametro 2")
            Case Module1_grc.QSceltaJn.UnaFamR
                Return ("una famiglia più random, corrispondente al parametro 3")
            Case Module1_grc.QSceltaJn.DueFam
                Return ("due famiglie, corrispondente al parametro 4")
            Case Module1_grc.QSceltaJn.DueFamR
                Return ("due famiglie più random, corrispondente al parametro 6")
            Case Module1_grc.QSceltaJn.TreFam
                Return ("tre famiglie, corrispondente al parametro 9")
            Case Module1_grc.QSceltaJn.TreFamR
                Return ("tre famiglie più random, corrispondente al parametro 12")
            Case Module1_grc.QSceltaJn.PiuDiTreFam
                ' PiuDiTreFam gives 15, above TreFamR at 12. Only RocciaFrant scores higher, at
                ' 20.
                Return ("tre o più famiglie, random, corrispondente al parametro 15")
            Case Module1_grc.QSceltaJn.RocciaFrant
                Return ("roccia molto frantumata, corrispondente al parametro 20")
            Case Else
                Return ("INDETERMINATO")
        End Select
    End Function
    'jr==================================================================================================
    Function QTestoJr() As String
        ' Roughness values are not unique. LevigOnd and ScabriPiani both give 1.5, and LisciPiani,
        ' ZonaConArg and RocciaFratt all give 1. The text, not the number, distinguishes them.
        Select Case q_jr_scelto
            Case Module1_grc.QSceltaJr.Discont
                Return ("giunti discontinui, corrispondente al parametro 4")
            Case Module1_grc.QSceltaJr.ScabriOnd
                Return ("scabri o irregolari, ondulati, corrispondente al parametro 3")
            Case Module1_grc.QSceltaJr.PianiOnd
                Return ("lisci, ondulati, corrispondente al parametro 2")
            Case Module1_grc.QSceltaJr.LevigOnd
                Return ("levigati (SLK), ondulati, corrispondente al parametro 1.5")
            Case Module1_grc.QSceltaJr.ScabriPiani
                Return ("scabri o irregolari, piani, corrispondente al parametro 1.5")
            Case Module1_grc.QSceltaJr.LisciPiani
                Return ("lisci, piani, corrispondente al parametro 1")
            Case Module1_grc.QSceltaJr.LevigatiPiani
                ' Lowest roughness value, 0.5, for slickensided planar joints.
                Return ("levigati (SLK), piani, corrispondente al parametro 0.5")
            Case Module1_grc.QSceltaJr.ZonaConArg
                Return ("zone con presenza di materiali argillosi, corrispondente al parametro 1")
            Case Module1_grc.QSceltaJr.RocciaFratt
                Return ("zona di roccia fratturata, assimilabile a ghiaia più sabbia, corrispondente al parametro 1")
            Case Else
                Return ("INDETERMINATO")
        End Select
    End Function
    'jw==================================================================================================
    Function QTestoJw() As String
        ' Factors fall from 1 as water conditions worsen, down to 0.075 for exceptional inflow
        ' whose pressure does not decrease. A lower value here means a worse condition.
        Select Case q_jw_scelto
            Case Module1_grc.QSceltaJw.SenzaA
                Return ("scavo in assenza di acqua o venute ridotte, 5 l/min localizzate, corrispondente al parametro 1")
            Case Module1_grc.QSceltaJw.AcquaMediaEDilav
                Return ("venute d'acqua medie o pressione occasionale nei giunti con dilavamento del materiale di riempimento, corrispondente al parametro 0.66")
            Case Module1_grc.QSceltaJw.AcquaNotevole
                Return ("venute d'acqua notevoli o pressione elevata in giunti senza riempimenti, corrispondente al parametro 0.5")
            Case Module1_grc.QSceltaJw.AcquaNotevoleEDilav
                Return ("venute d'acqua notevoli o pressione elevata, dilavamento del materiale di riempimento, corrispondente al parametro 0.33")
            ' The two exceptional-inflow cases differ only in whether pressure decreases over
            ' time: 0.15 if it does, 0.075 if it does not.
            Case Module1_grc.QSceltaJw.AcEccezzInPiu
                Return ("venute d'acqua eccezzionali o pressione d'acqua che decresce col tempo, corrispondente al parametro 0.15")
            Case Module1_grc.QSceltaJw.AcEccInMeno
                Return ("venute d'acqua eccezzionali o pressione d'acqua che non tende a decrescere nel tempo, corrispondente al parametro 0.075")
            Case Else
                Return ("INDETERMINATO")
        End Select
    End Function
    'srf==================================================================================================
    Function QTestoSRF() As String
        ' Only four conditions are listed. Scores range from 10 for loose rock with clay-filled
        ' fractures down to 1 for tight fractures under average overburden.
        Select Case q_srf_scelto
            Case Module1_grc.QSceltaSRF.RocciaScioltConArg
                Return ("roccia sciolta con fratture riempite di argille, corrispondente al parametro 10")
            Case Module1_grc.QSceltaSRF.RocciaSciolt
                Return ("roccia sciolta con fratture aperte, corrispondente al parametro 5")
            Case Module1_grc.QSceltaSRF.BassaCop
                ' Mentions a cover threshold of 50 m inside the text. Nothing in this function
                ' checks a depth; the choice comes only from q_srf_scelto.
                Return ("condizione di bassa copertura (< 50 m) con argille nelle fratture, corrispondente al parametro 2.5")
            Case Module1_grc.QSceltaSRF.RocciaFratt
                Return ("roccia con fratture serrate e condizioni medie di carico litostatico, corrispondente al parametro 1")
            Case Else
                Return ("INDETERMINATO")
        End Select
    End Function
    'rqd==================================================================================================
    Function QTestoRQD() As String
        ' A q_jv above zero selects the longer text, which reports both the RQD and the jv value
        ' it came from. Zero or a negative q_jv gives the shorter text. The placeholders are not
        ' in argument order: {2} is the RQDqualità result, {0} is q_rqd and {1} is q_jv. For
        ' example, q_rqd 80 and q_jv 5 give " qualità …, pari a 80%, ricavato da jv immesso pari a
        ' 5".
        If q_jv > 0 Then
            ' This format string starts with a space that the other branch lacks, so the two
            ' results differ in leading whitespace.
            Return (String.Format(" qualità {2}, pari a {0}%, ricavato da jv immesso pari a {1}", q_rqd, q_jv, RQDqualità(q_rqd)))
        End If
        ' Here {1} is the RQDqualità result and {0} is q_rqd. String.Format uses the current
        ' culture, so a fractional value prints with that culture's decimal separator.
        Return (String.Format("qualità {1}, pari a {0}%", q_rqd, RQDqualità(q_rqd)))
    End Function
#End Region


    ''' <summary>
    ''' Renders the heading into a white bitmap lar pixels wide and a quarter as tall, then writes
    ''' it to the path nf as a JPEG.
    ''' </summary>
    Sub SalvaDisegnoIntestazione(nf As String, lar As Integer)

        ' CInt rounds halves to even. With lar 1000 the height is 250; 1002/4 = 250.5 becomes 250;
        ' 1006/4 = 251.5 becomes 252. A lar of 1 or 2 gives a height of 0, which the Bitmap
        ' constructor rejects with an exception.
        Dim altezza As Integer = CInt(lar / 4)
        Dim bm As New Bitmap(lar, altezza)
        Dim g As Graphics = Graphics.FromImage(bm)
        ' Clearing to white before drawing sets the background for every pixel the drawing call
        ' leaves untouched.
        g.Clear(Color.White)
        ' The second argument converts the pixel width to millimetres: lar divided by DpiX gives
        ' inches, and 25.4 mm per inch gives millimetres. For example, lar 960 at 96 dpi gives
        ' 254.
        DisegnaIntestazione(g, 25.4F * lar / g.DpiX)
        ' The Graphics is released before the bitmap is saved. The bitmap itself stays valid until
        ' its own Dispose.
        g.Dispose()
        Try
            ' Save writes to nf in JPEG format, which is lossy. If Save throws, for example on an
            ' invalid path, the Finally block still disposes the bitmap before the exception
            ' propagates to the caller.
            bm.Save(nf, Imaging.ImageFormat.Jpeg)
        Finally
            ' Disposing here frees the bitmap's resources on both the success and failure paths of
            ' Save.
            bm.Dispose()
        End Try

    End Sub

End Module
