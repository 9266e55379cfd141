' Builds the rock-fall analysis report as a sequence of titled paragraphs, tables and GIF images
' appended to an OmniaIS.RelRelazione, in English when the language code is "en" and in Italian
' otherwise. Everything it prints is read from module-level state: the cm_ter_*, cm_vrs_*, cm_zd_*
' and cm_bar_* arrays, which hold terrains, profile vertices, detachment zones and barriers, and
' cm_cin_rm, which holds the computed trajectories. The input-data sections are always written
' once cm_usato is set. The results, drawings and barrier and terrain statistics follow only when
' cm_cin_rm is not Nothing. Drawings go through temporary files produced by the SalvaDisegno*
' helpers, and some barrier sections are delegated to OmniaIS.GeoCadutaMassi2DRelazione through a
' shared options object.
Partial Module ModuleTesti

    ''' <summary>
    ''' Wraps the library's stop-type text and upper-cases it, so the "t.a." column of the summary
    ''' table always reads in capitals whatever casing the library returns. ToUpper uses the current
    ''' culture, not lc, so casing rules follow the machine's settings rather than the report
    ''' language.
    ''' </summary>
    Function TestoArresto(ta As OmniaIS.GeoCadutaMassi2D.TipoArresto, lc As String) As String
        Return OmniaIS.GeoCadutaMassi2D.TestoArresto(ta, lc).ToUpper
    End Function

    ''' <summary>
    ''' Convenience entry point that always produces the Italian report, since it passes the fixed
    ''' code "it". It returns a new report even when cm_usato is False; in that case
    ''' RelazioneCadutaMassi exits before adding anything and the caller gets an empty RelRelazione.
    ''' </summary>
    Function CreaRelazioneCadutaMassi() As OmniaIS.RelRelazione
        Dim risposta As New OmniaIS.RelRelazione
        RelazioneCadutaMassi(risposta, "it")
        Return risposta
    End Function

    ''' <summary>
    ''' Relazione calcolo caduta massi
    ''' </summary>
    Public Sub RelazioneCadutaMassi(ByVal rl As OmniaIS.RelRelazione, ByVal lc As String)

        ' The element variables declared here are reused for every paragraph, image, table, row
        ' and cell. Each constructor receives its parent (rl, a table or a row), and nothing else
        ' is done to attach the elements, so the report's layout is fixed by the order in which
        ' the constructors run below. Reordering blocks reorders the report.
        Dim elemI As OmniaIS.RelEImmagine
        Dim elemP As OmniaIS.RelEParagrafo

        Dim elemTab As OmniaIS.RelETabella
        Dim elemTabCel As OmniaIS.RelTabCella
        Dim elemT As OmniaIS.RelETitolo
        Dim elemTabRow As OmniaIS.RelTabRiga

        Dim um As OmniaIS.UMisConvenzioni
        ' The measurement system is configured before the cm_usato check, but um and us are only
        ' consumed in the results section, by SalvaDisegnoTraiettoria and by the report options
        ' object orl. The index values are passed through unchanged, so changing them affects only
        ' those outputs, not the tables written directly by this method.
        Dim us As New OmniaIS.UMisSistema
        'Imposto il sistema di misure utilizzato per le tabelle
        us.IndiceUnita(OmniaIS.UMis.Dimensione.LunghezzaPiccola) = 1
        us.IndiceUnita(OmniaIS.UMis.Dimensione.Angolo) = 1
        us.IndiceUnita(OmniaIS.UMis.Dimensione.Tempo) = 1
        us.IndiceUnita(OmniaIS.UMis.Dimensione.TensioneImmagazzinata) = 2
        us.IndiceUnita(OmniaIS.UMis.Dimensione.VolumetricaLunghezza) = 1
        us.IndiceUnita(OmniaIS.UMis.Dimensione.LinearePenetrazione) = 1
        us.IndiceUnita(OmniaIS.UMis.Dimensione.PesoSpecifico) = 1


        'Impostiamo le unità di misura
        um = g_dp.UnitaMisura

        ' Without this flag nothing at all is written, not even the title, so callers such as
        ' CreaRelazioneCadutaMassi can receive an empty report.
        If Not cm_usato Then Exit Sub

        ' Every language switch in this method uses the same case-insensitive comparison with
        ' "en": "EN" or "En" select English, while any other code, including an empty or null
        ' string, falls through to Italian. The title is created at level 2.
        If String.Compare(lc, "en", True) = 0 Then
            elemT = New OmniaIS.RelETitolo("Rock Fall Analysis", 2, rl)
        Else
            elemT = New OmniaIS.RelETitolo("Relazione sulla caduta massi", 2, rl)
        End If


        ' The method paragraph is split into three Inserisci calls so that only the method name
        ' takes the RelStileTes(True, True) style, while the text around it stays plain.
        If String.Compare(lc, "en", True) = 0 Then

            elemP = New OmniaIS.RelEParagrafo(rl)
            elemP.Inserisci("The analysis was performed with the ")
            elemP.Inserisci("""Lumped Mass""", New OmniaIS.RelStileTes(True, True))
            elemP.Inserisci(" method, with the following parameters:")
        Else
            elemP = New OmniaIS.RelEParagrafo(rl)
            elemP.Inserisci("Per eseguire l'analisi di caduta massi è stato usato il metodo ")
            elemP.Inserisci("""Lumped Mass""", New OmniaIS.RelStileTes(True, True))
            elemP.Inserisci(" inserendo i seguenti valori:")
        End If

        ' A paragraph holding an empty string is the spacing device used throughout this method to
        ' leave a blank line between sections.
        elemP = New OmniaIS.RelEParagrafo(rl)
        elemP.Inserisci("")

        'caratteristiche dei terreni

        If String.Compare(lc, "en", True) = 0 Then
            ' Section heading and a one-line explanation, followed by the terrain table.
            elemP = New OmniaIS.RelEParagrafo(rl)
            elemP.Inserisci("terrain types:", New OmniaIS.RelStileTes(True, True))

            elemP = New OmniaIS.RelEParagrafo(rl)
            elemP.Inserisci("Slope terrain characterized by the normal and tangential coefficient of restitution and friction angle.")

        Else
            elemP = New OmniaIS.RelEParagrafo(rl)
            elemP.Inserisci("tipi terreno:", New OmniaIS.RelStileTes(True, True))

            elemP = New OmniaIS.RelEParagrafo(rl)
            elemP.Inserisci("I terreni sono caratterizzati da coefficienti di restituzione ed angolo di attrito.")

        End If

        ' The terrain table starts with a grey header row of ten cells: description, then a value
        ' and its spread for each of the four coefficients, and finally S. The data rows added in
        ' the loop below must keep the same ten cells in the same order, or the columns will no
        ' longer line up.
        elemTab = New OmniaIS.RelETabella(rl)
        elemTabRow = New OmniaIS.RelTabRiga(elemTab)

        'Descr. terreno
        elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
        ' Every header cell in this file calls StileCrea before it touches Stile, and then sets
        ' the light-grey background. Data cells skip both steps and keep the default look.
        elemTabCel.StileCrea()
        elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
        If String.Compare(lc, "en", True) = 0 Then
            elemTabCel.Inserisci("material's description")
        Else
            elemTabCel.Inserisci("descr. terreno")
        End If
        'Rn
        elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
        elemTabCel.StileCrea()
        elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
        elemTabCel.Inserisci("Rn")
        'Rn-s
        elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
        elemTabCel.StileCrea()
        elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
        ' The spread columns are labelled by appending a small subscript "s" to the coefficient
        ' name, for example "Rn-" followed by a subscript s. The matching row values come from the
        ' *_Sdev arrays.
        elemTabCel.Inserisci("Rn-")
        elemTabCel.Inserisci("s", OmniaIS.RelStileTes.RelCarTipo.PedicePiccolo)
        'Rt
        elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
        elemTabCel.StileCrea()
        elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
        elemTabCel.Inserisci("Rt")
        'Rt-s
        elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
        elemTabCel.StileCrea()
        elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
        elemTabCel.Inserisci("Rt-")
        elemTabCel.Inserisci("s", OmniaIS.RelStileTes.RelCarTipo.PedicePiccolo)
        'Delta
        elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
        elemTabCel.StileCrea()
        elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
        elemTabCel.Inserisci("Delta [°]")
        'Delta-s
        elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
        elemTabCel.StileCrea()
        elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
        elemTabCel.Inserisci("Delta-")
        elemTabCel.Inserisci("s", OmniaIS.RelStileTes.RelCarTipo.PedicePiccolo)
        elemTabCel.Inserisci(" [°]")
        'Mu
        elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
        elemTabCel.StileCrea()
        elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
        elemTabCel.Inserisci("Mu [-]")
        'Mu-s
        elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
        elemTabCel.StileCrea()
        elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
        elemTabCel.Inserisci("Mu-")
        elemTabCel.Inserisci("s", OmniaIS.RelStileTes.RelCarTipo.PedicePiccolo)
        elemTabCel.Inserisci(" [-]")
        'Sr
        elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
        elemTabCel.StileCrea()
        elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
        ' The header states centimetres, and the cm_ter_Sr values in the loop are printed as
        ' stored, without the division by 100 that the coordinate columns apply.
        elemTabCel.Inserisci("S [cm]")

        'righe terreno
        Dim i As Integer
        ' Only terrains for which TerrenoUsato(i) is True get a row, so an unused terrain is
        ' simply absent. Because this table has no index column, the row order is the only link
        ' back to the terrain numbers used later in the terrain statistics table, which lists
        ' every terrain, used or not.
        For i = 0 To cm_ter_Num - 1

            If TerrenoUsato(i) Then

                'Aggiungiamo una riga
                elemTabRow = New OmniaIS.RelTabRiga(elemTab)

                'Descr. terreno
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                ' Coefficients are written with plain ToString and no rounding, so they appear at
                ' full stored precision, using the current culture's decimal separator whatever
                ' the value of lc.
                elemTabCel.Inserisci(cm_ter_desc(i))
                'Rn
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.Inserisci(cm_ter_Rn(i).ToString)
                'Rn-s
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.Inserisci(cm_ter_Rn_Sdev(i).ToString)
                'Rt
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.Inserisci(cm_ter_Rt(i).ToString)
                'Rt-s
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.Inserisci(cm_ter_Rt_Sdev(i).ToString)
                'Delta
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.Inserisci(cm_ter_De(i).ToString)
                'Delta-s
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.Inserisci(cm_ter_De_Sdev(i).ToString)
                'Mu
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.Inserisci(cm_ter_Mu(i).ToString)
                'Mu-s
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.Inserisci(cm_ter_Mu_Sdev(i).ToString)
                'Sr
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.Inserisci(cm_ter_Sr(i).ToString)

            End If

        Next

        'profilo

        elemP = New OmniaIS.RelEParagrafo(rl)
        elemP.Inserisci("")

        ' Heading and explanatory line for the profile table: the profile is a chain of vertices
        ' joined by straight segments.
        If String.Compare(lc, "en", True) = 0 Then

            elemP = New OmniaIS.RelEParagrafo(rl)
            elemP.Inserisci("coordinates of slope profile:", New OmniaIS.RelStileTes(True, True))

            elemP = New OmniaIS.RelEParagrafo(rl)
            elemP.Inserisci("The terrain profile is defined by a sequence of vertices joined by line segments.")

        Else

            elemP = New OmniaIS.RelEParagrafo(rl)
            elemP.Inserisci("coordinate profilo:", New OmniaIS.RelStileTes(True, True))

            elemP = New OmniaIS.RelEParagrafo(rl)
            elemP.Inserisci("Il profilo del terreno è definito da una sequenza di vertici uniti da segmenti.")

        End If


        ' The profile table has four grey header cells: the 1-based vertex number, X and Z in
        ' metres, and the terrain type.
        elemTab = New OmniaIS.RelETabella(rl)
        elemTabRow = New OmniaIS.RelTabRiga(elemTab)

        'indice
        elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
        elemTabCel.StileCrea()
        elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
        If String.Compare(lc, "en", True) = 0 Then
            elemTabCel.Inserisci("vertex")
        Else
            elemTabCel.Inserisci("vertice")
        End If
        'X
        elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
        elemTabCel.StileCrea()
        elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
        elemTabCel.Inserisci("X [m]")
        'Z
        elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
        elemTabCel.StileCrea()
        elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
        elemTabCel.Inserisci("Z [m]")
        'usato
        elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
        elemTabCel.StileCrea()
        elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
        If String.Compare(lc, "en", True) = 0 Then
            elemTabCel.Inserisci("terrain type")
        Else
            elemTabCel.Inserisci("tipo terreno")
        End If

        'Righe
        Dim j As Integer
        ' One row per vertex, numbered j + 1 so the report counts from 1 while the arrays count
        ' from 0.
        For j = 0 To cm_vrs_VertNum - 1

            'Aggiungiamo una riga
            elemTabRow = New OmniaIS.RelTabRiga(elemTab)

            'indice
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.Inserisci((j + 1).ToString)
            'X
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            ' Stored coordinates are divided by 100 and rounded to two decimals before the metre
            ' label applies. For example, a stored X of 12345.6 becomes 123.456, which rounds to
            ' 123.46.
            elemTabCel.Inserisci(Math.Round(cm_vrs_VertX(j) / 100, 2).ToString)
            'z
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.Inserisci(Math.Round(cm_vrs_VertZ(j) / 100, 2).ToString)
            'usato
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            ' N vertices bound N - 1 segments. For every vertex except the last, the terrain shown
            ' is the one cm_vrs_PunTer assigns to index j, so the last vertex has no entry to show
            ' and gets a placeholder instead. With three vertices, rows 1 and 2 show
            ' cm_ter_desc(cm_vrs_PunTer(0)) and cm_ter_desc(cm_vrs_PunTer(1)), and row 3 shows the
            ' placeholder.
            If j = cm_vrs_VertNum - 1 Then
                elemTabCel.Inserisci("//  //  //")
            Else
                elemTabCel.Inserisci(cm_ter_desc(cm_vrs_PunTer(j)))
            End If

        Next

        elemP = New OmniaIS.RelEParagrafo(rl)
        elemP.Inserisci("")

        'ciclo sulle zone di distacco
        Dim k As Integer
        ' Each detachment zone gets a bold heading followed by one paragraph per property. With
        ' cm_zd_nro at zero this block writes nothing and the report goes straight on to barriers
        ' or results.
        For k = 0 To cm_zd_nro - 1

            'inserimento caratteristiche
            elemP = New OmniaIS.RelEParagrafo(rl)

            If String.Compare(lc, "en", True) = 0 Then
                elemP.Inserisci("characteristics of the rock blocks: " & cm_zd_desc(k), New OmniaIS.RelStileTes(True, True))
            Else
                elemP.Inserisci("caratteristiche masso: " & cm_zd_desc(k), New OmniaIS.RelStileTes(True, True))
            End If


            ' A cm_zd_tipo of 0 is reported as a single point (X0, Z0). Any other value is
            ' reported as a line from (X0, Z0) to (X1, Z1), so a new zone type would currently be
            ' printed as a line.
            If cm_zd_tipo(k) = 0 Then

                'coordinate della zona di distacco
                elemP = New OmniaIS.RelEParagrafo(rl)

                If String.Compare(lc, "en", True) = 0 Then
                    elemP.Inserisci("point detachment")
                Else
                    elemP.Inserisci("distacco puntuale")
                End If


                elemP = New OmniaIS.RelEParagrafo(rl)
                ' Unlike the tables, these coordinates are divided by 100.0 but not rounded, so
                ' every stored digit reaches the text. A stored 1234.5 prints as 12.345 m.
                elemP.Inserisci("- coord. X = " & (cm_zd_X0(k) / 100.0).ToString & " m")


                elemP = New OmniaIS.RelEParagrafo(rl)
                elemP.Inserisci("- coord. Z = " & (cm_zd_Z0(k) / 100.0).ToString & " m")
            Else

                'coordinate della zona di distacco
                elemP = New OmniaIS.RelEParagrafo(rl)

                If String.Compare(lc, "en", True) = 0 Then
                    elemP.Inserisci("line detachment")
                Else
                    elemP.Inserisci("linea di distacco")
                End If

                elemP = New OmniaIS.RelEParagrafo(rl)
                elemP.Inserisci("- coord. X1 = " & (cm_zd_X0(k) / 100.0).ToString & " m")
                elemP = New OmniaIS.RelEParagrafo(rl)
                elemP.Inserisci("- coord. Z1 = " & (cm_zd_Z0(k) / 100.0).ToString & " m")
                elemP = New OmniaIS.RelEParagrafo(rl)
                elemP.Inserisci("- coord. X2 = " & (cm_zd_X1(k) / 100.0).ToString & " m")
                elemP = New OmniaIS.RelEParagrafo(rl)
                elemP.Inserisci("- coord. Z2 = " & (cm_zd_Z1(k) / 100.0).ToString & " m")

            End If


            '-------------------------------

            'inserisci la posizione e le caratteristiche di ogni masso

            'Numero massi
            elemP = New OmniaIS.RelEParagrafo(rl)
            If String.Compare(lc, "en", True) = 0 Then
                ' The block count is printed exactly as stored in cm_zd_di_num.
                elemP.Inserisci("- number of rocks = " & cm_zd_di_num(k).ToString)
            Else
                elemP.Inserisci("- n° massi = " & cm_zd_di_num(k).ToString)
            End If


            'peso di volume

            elemP = New OmniaIS.RelEParagrafo(rl)

            If String.Compare(lc, "en", True) = 0 Then
                ' The stored unit weight is multiplied by 10000 before being labelled kN/m3. For
                ' example, a stored 0.0026 is printed as 26.
                elemP.Inserisci("- density = " & (cm_zd_di_pv(k) * 10000).ToString & " kN/m3")
            Else
                elemP.Inserisci("- peso di volume = " & (cm_zd_di_pv(k) * 10000).ToString & " kN/m3")
            End If


            elemP = New OmniaIS.RelEParagrafo(rl)

            If String.Compare(lc, "en", True) = 0 Then
                ' The diameter line is assembled from several pieces so that only the "s" is
                ' subscripted. With a diameter of 50 and a spread of 5, the result reads "-
                ' diameter = 50  (s = 5) cm". Both values are printed unscaled, and the unit
                ' appears once, at the end.
                elemP.Inserisci("- diameter = " & cm_zd_di_d(k).ToString & " ")
            Else
                elemP.Inserisci("- diametro = " & cm_zd_di_d(k).ToString & " ")
            End If

            elemP.Inserisci(" (")
            elemP.Inserisci("s", OmniaIS.RelStileTes.RelCarTipo.PedicePiccolo)
            elemP.Inserisci(" = " & cm_zd_di_d_Sdev(k).ToString & ") cm")

            elemP = New OmniaIS.RelEParagrafo(rl)

            If String.Compare(lc, "en", True) = 0 Then
                elemP.Inserisci("- initial velocity :")

            Else
                elemP.Inserisci("- velocità iniziali :")
            End If


            'velH

            elemP = New OmniaIS.RelEParagrafo(rl)

            If String.Compare(lc, "en", True) = 0 Then
                ' Initial velocity components and their spreads are divided by 100.0 and labelled
                ' m/s. For example, a stored 250 horizontal with a spread of 20 prints as
                ' "horizontal = 2.5  (s = 0.2) m/s".
                elemP.Inserisci("    horizontal = " & (cm_zd_di_velH(k) / 100.0).ToString & " ")
            Else
                elemP.Inserisci("    orizzontale = " & (cm_zd_di_velH(k) / 100.0).ToString & " ")
            End If

            elemP.Inserisci(" (")
            elemP.Inserisci("s", OmniaIS.RelStileTes.RelCarTipo.PedicePiccolo)
            elemP.Inserisci(" = " & (cm_zd_di_velH_Sdev(k) / 100.0).ToString & ") m/s")

            'velV
            elemP = New OmniaIS.RelEParagrafo(rl)

            If String.Compare(lc, "en", True) = 0 Then
                elemP.Inserisci("    vertical = " & (cm_zd_di_velV(k) / 100.0).ToString & " ")
            Else
                elemP.Inserisci("    verticale = " & (cm_zd_di_velV(k) / 100.0).ToString & " ")
            End If
            elemP.Inserisci(" (")
            elemP.Inserisci("s", OmniaIS.RelStileTes.RelCarTipo.PedicePiccolo)
            elemP.Inserisci(" = " & (cm_zd_di_velV_Sdev(k) / 100.0).ToString & ") m/s")

        Next



        'barriere

        If cm_bar_num > 0 Then

            ' The barrier input section, including its table and the shared coefficients, appears
            ' only when at least one barrier exists.
            elemP = New OmniaIS.RelEParagrafo(rl)
            elemP.Inserisci("")

            elemP = New OmniaIS.RelEParagrafo(rl)

            If String.Compare(lc, "en", True) = 0 Then
                elemP.Inserisci("barriers:", New OmniaIS.RelStileTes(True, True))
            Else
                elemP.Inserisci("barriere:", New OmniaIS.RelStileTes(True, True))
            End If

            ' The barrier table has eight grey header cells. The data loop below writes eight
            ' cells per row in the same order: index, the two end points, the description, SEL and
            ' MEL.
            elemTab = New OmniaIS.RelETabella(rl)
            elemTabRow = New OmniaIS.RelTabRiga(elemTab)

            'indice
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("bar.")
            'Xb
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("Xb")
            'Zb
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("Zb")
            'Xt
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("Xt")
            'Yt
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("Yt")
            'descr. barriera
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("descr. barriera")
            'Sel
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("SEL")
            'MEL
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("MEL")

            'Righe
            Dim m As Integer
            For m = 0 To cm_bar_num - 1

                'Aggiungiamo una riga
                elemTabRow = New OmniaIS.RelTabRiga(elemTab)

                'Indice barriera
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                ' Barriers are numbered from 1 in the report. The same m + 1 numbering is reused
                ' in the results table and in the "Barrier n" headings further down, so those
                ' references stay consistent.
                elemTabCel.Inserisci((m + 1).ToString)
                'X inizio barriera
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                ' Barrier coordinates are divided by 100 for metres, as in the profile table.
                elemTabCel.Inserisci(Math.Round(cm_bar_X0(m) / 100, 2).ToString)
                'Z inizio barriera
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.Inserisci(Math.Round(cm_bar_Z0(m) / 100, 2).ToString)
                'X fine barriera
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.Inserisci(Math.Round(cm_bar_X1(m) / 100, 2).ToString)
                'Z fine barriera
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.Inserisci(Math.Round(cm_bar_Z1(m) / 100, 2).ToString)
                'descr. barriera
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.Inserisci(cm_bar_desc(m))
                'Energia spostamento
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                ' SEL and MEL are divided by 1000.0 and rounded to one decimal. For example, a
                ' stored 2345678 becomes 2345.678, which rounds to 2345.7. Their headers carry no
                ' unit.
                elemTabCel.Inserisci(Math.Round(cm_bar_cat_Sel(m) / 1000.0, 1).ToString)
                'Energia massima
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.Inserisci(Math.Round(cm_bar_cat_Mel(m) / 1000.0, 1).ToString)


            Next

            elemP = New OmniaIS.RelEParagrafo(rl)

            Dim ss = ""
            ' cm_bar_tipo is a single value shared by all barriers. Values 0, 1 and 2 map to a
            ' word in the report language; any other value leaves ss empty, so the line ends right
            ' after "= ".
            Select Case cm_bar_tipo
                Case 0
                    If String.Compare(lc, "en", True) = 0 Then
                        ss = "inelastic"
                    Else
                        ss = "anelastico"
                    End If
                Case 1
                    If String.Compare(lc, "en", True) = 0 Then
                        ss = "elastic"
                    Else
                        ss = "elastico"
                    End If

                Case 2
                    If String.Compare(lc, "en", True) = 0 Then
                        ss = "custom"
                    Else
                        ss = "personalizzato"
                    End If

            End Select

            If String.Compare(lc, "en", True) = 0 Then
                elemP.Inserisci("- type of barriers = " & ss)
            Else
                elemP.Inserisci("- barriere di tipo = " & ss)
            End If

            elemP = New OmniaIS.RelEParagrafo(rl)
            ' The Rn, Rt and Delta restitution values are scalars, not per-barrier arrays, so one
            ' set is printed for all barriers, each followed by its spread with the same subscript
            ' "s" layout used for the diameter.
            elemP.Inserisci("- Rn = " & cm_bar_Rn.ToString)
            elemP.Inserisci(" (")
            elemP.Inserisci("s", OmniaIS.RelStileTes.RelCarTipo.PedicePiccolo)
            elemP.Inserisci(" = " & cm_bar_Rn_Sdv.ToString & ")")

            elemP = New OmniaIS.RelEParagrafo(rl)
            elemP.Inserisci("- Rt = " & cm_bar_Rt.ToString)
            elemP.Inserisci(" (")
            elemP.Inserisci("s", OmniaIS.RelStileTes.RelCarTipo.PedicePiccolo)
            elemP.Inserisci(" = " & cm_bar_Rt_Sdv.ToString & ")")

            elemP = New OmniaIS.RelEParagrafo(rl)
            elemP.Inserisci("- Delta = " & cm_bar_De.ToString)
            elemP.Inserisci(" (")
            elemP.Inserisci("s", OmniaIS.RelStileTes.RelCarTipo.PedicePiccolo)
            elemP.Inserisci(" = " & cm_bar_De_Sdv.ToString & ") [°]")


        End If


        'Inserisci immagine cadutaMassi
        If cm_cin_rm IsNot Nothing Then

            ' The entire results part, including drawings, the farthest-trajectory detail, the
            ' summaries and the barrier and terrain statistics, is written only when a computed
            ' result object exists in cm_cin_rm. Otherwise the report ends after the input data.
            elemP = New OmniaIS.RelEParagrafo(rl)
            elemP.Inserisci("")
            elemP = New OmniaIS.RelEParagrafo(rl)

            If String.Compare(lc, "en", True) = 0 Then
                elemP.Inserisci("Graphical representation of the results:", New OmniaIS.RelStileTes(True, True))
            Else
                elemP.Inserisci("Rappresentazione grafica dei risultati:", New OmniaIS.RelStileTes(True, True))
            End If

            If String.Compare(lc, "en", True) = 0 Then

                elemP = New OmniaIS.RelEParagrafo(rl)
                elemP.Inserisci("The slope, and the trajectories elaborated by the analysis, are shown below, highlighting the ")
                ' The words "maximum" and "minimum" are styled with the colours cm_col_traMax and
                ' cm_col_traMin, so the text acts as a legend for the trajectory drawing inserted
                ' just below it.
                elemP.Inserisci("maximum", New OmniaIS.RelStileTes(cm_col_traMax))
                elemP.Inserisci(" and ")
                elemP.Inserisci("minimum", New OmniaIS.RelStileTes(cm_col_traMin))
                elemP.Inserisci(" value of the kinetic energy, among all the")
                ' The trajectory count printed here comes from the result object. The graph
                ' sections further down instead print the count returned by
                ' ModuleCadutaMassi.NumeroTotMassi.
                elemP.Inserisci(String.Format(" {0} ", cm_cin_rm.DatiTraiettorie.NumeroTraiettorie))
                elemP.Inserisci("calculated paths.")
            Else
                elemP = New OmniaIS.RelEParagrafo(rl)
                elemP.Inserisci("Si rappresenta di seguito il pendio e le traiettorie elaborate dall'analisi, evidenziando la ")
                elemP.Inserisci("massima", New OmniaIS.RelStileTes(cm_col_traMax))
                elemP.Inserisci(" e ")
                elemP.Inserisci("minima", New OmniaIS.RelStileTes(cm_col_traMin))
                elemP.Inserisci(" energia cinetica, tra tutte le")
                elemP.Inserisci(String.Format(" {0} ", cm_cin_rm.DatiTraiettorie.NumeroTraiettorie))
                elemP.Inserisci("traiettorie calcolate.")
            End If

            Dim nomeFileImg As String
            ' GetTempFileName creates a uniquely named empty file and returns its path. The
            ' drawing is then written to that path, and the image element refers to the path,
            ' declaring the content as GIF.
            nomeFileImg = System.IO.Path.GetTempFileName
            ' The result of this call is not checked, so the image element below is added
            ' regardless. The trajectory drawing further down, by contrast, is added only when
            ' SalvaDisegnoTraiettoria returns True.
            SalvaDisegnoCadutaMassi(nomeFileImg, 3, 800, 2.0!)
            elemI = New OmniaIS.RelEImmagine(nomeFileImg, OmniaIS.RelImmagine.RelImgFormato.Gif, OmniaIS.RelStileImm.RelDimImmagine.AltezzaPercentualeAltezzaPagina, 17, 12, rl)

            'riporta risultati massima distanza

            Dim nTrMax As Integer
            Dim nEvMax As Integer
            Dim dMax As Double
            Dim nTrMin As Integer
            Dim nEvMin As Integer
            Dim dMin As Double
            ' TraiettoriaDmax fills all six variables through ByRef arguments. Only nTrMax, the
            ' index of the trajectory that reaches the farthest point, is used below, both to
            ' select the detailed event table and its drawing.
            cm_cin_rm.TraiettoriaDmax(nTrMax, nEvMax, dMax, nTrMin, nEvMin, dMin)

            elemP = New OmniaIS.RelEParagrafo(rl)
            elemP.Inserisci("")

            elemP = New OmniaIS.RelEParagrafo(rl)
            If String.Compare(lc, "en", True) = 0 Then
                elemP.Inserisci("Detail of the results for the path that reaches the largest distance from its origin:", New OmniaIS.RelStileTes(True, True))
            Else
                elemP.Inserisci("Dettaglio dei risultati per la traiettoria che raggiunge la maggior distanza dall'origine:", New OmniaIS.RelStileTes(True, True))
            End If

            If String.Compare(lc, "en", True) = 0 Then
                elemP = New OmniaIS.RelEParagrafo(rl)
                elemP.Inserisci("The following table contains the details of the longest path from the detachment point. ")
                ' Diameter and mass are those of the block on trajectory nTrMax. They are
                ' formatted with N1 and N2, which add thousands separators and use the current
                ' culture's decimal separator.
                elemP.Inserisci(String.Format("Diameter= {0:N1} [cm]. ", cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Masso.Diametro))
                elemP.Inserisci(String.Format("Mass= {0:N2} [kg]. ", cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Masso.Massa))
                elemP.Inserisci("n.= index of the event. ")
                elemP.Inserisci("X= event's X coordinate. ")
                elemP.Inserisci("Z= event's Y coordinate. ")
                elemP.Inserisci("dZ= fall height from the previous event. ")
                elemP.Inserisci("t.sup.= type of material on which the event takes place. ")
                elemP.Inserisci("d.sup.= description of the material on which the event takes place. ")
                elemP.Inserisci("t= instant in which the event takes place. ")
                elemP.Inserisci("t.m.= type of motion following the event. ")
                elemP.Inserisci("Vu= speed following the event. ")
                elemP.Inserisci("E.c.p.= kinetic energy before impact. ")
                elemP.Inserisci("E.c.d.= kinetic energy after impact. ")
                elemP.Inserisci("E.di.= energy dissipated in the impact.")
            Else
                elemP = New OmniaIS.RelEParagrafo(rl)
                elemP.Inserisci("Nella seguente tabella si riporta il dettaglio della traiettoria che ha raggiunto la massima distanza sull'orizzontale dal punto di distacco. ")
                elemP.Inserisci(String.Format("Diametro= {0:N1} [cm]. ", cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Masso.Diametro))
                elemP.Inserisci(String.Format("Massa= {0:N2} [kg]. ", cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Masso.Massa))
                elemP.Inserisci("n.= indice dell'evento. ")
                elemP.Inserisci("X= coordinata X dell'evento. ")
                elemP.Inserisci("Z= coordinata Z dell'evento. ")
                elemP.Inserisci("dZ= altezza di caduta dell'evento precedente. ")
                elemP.Inserisci("t.sup.= tipo di materiale su cui avviene l'evento. ")
                elemP.Inserisci("d.sup.= descrizione del materiale su cui avviene l'evento. ")
                elemP.Inserisci("t= istante in cui avviene l'evento. ")
                elemP.Inserisci("t.m.= tipo moto successivo all'evento. ")
                elemP.Inserisci("Vu= velocità di uscita. ")
                elemP.Inserisci("E.c.p.= energia cinetica prima dell'impatto. ")
                elemP.Inserisci("E.c.d.= energia cinetica dopo l'impatto. ")
                elemP.Inserisci("E.di.= energia dissipata nell'impatto.")
            End If



            ' The event table has nine grey header cells. The first data column packs X, Z and dZ
            ' into one cell on three lines separated by ACapo, which is why a single header covers
            ' all three.
            elemTab = New OmniaIS.RelETabella(rl)
            elemTabRow = New OmniaIS.RelTabRiga(elemTab)

            'n.
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("n.")

            'Xr, Zr, dZr
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("Xr,Zr,dZr [m]")

            'superficie
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("t.sup.")

            'descr superficie
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("d.sup.")

            'tempo
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("t[s]")

            'tipo moto
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("t.m.")

            'velocità
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("Vu[m/s]")

            'energia prima
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("E.c.p.[kJ]")

            'energia dopo
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("E.c.d.[kJ]")

            'energia dissipata
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("E.di.[kJ]")

            Dim l As Integer
            ' One row per event of trajectory nTrMax, numbered from 1. Event 0 is the starting
            ' state, so the columns that compare with a previous event print " - " for it.
            For l = 0 To cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).NumeroEventi - 1

                'nuova riga
                elemTabRow = New OmniaIS.RelTabRiga(elemTab)

                'n. 
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.Inserisci((l + 1).ToString)
                Dim s As String
                'X evento
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)

                Dim x As String
                Dim z As String

                ' Event coordinates are read from Punto.x and Punto.y, with y serving as the Z
                ' value. Both are divided by 100 and rounded to two decimals.
                x = Math.Round(cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l).Punto.x / 100.0, 2).ToString
                z = Math.Round(cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l).Punto.y / 100.0, 2).ToString
                s = " - "
                ' dz is the previous event's height minus this event's height, so it is positive
                ' when the block has dropped. For example, a previous y of 1500 and a current y of
                ' 1200 give (1500 - 1200) / 100 = 3. The first event has no predecessor and keeps
                ' " - ".
                If l > 0 Then s = Math.Round((cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l - 1).Punto.y - cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l).Punto.y) / 100.0, 3).ToString
                elemTabCel.Inserisci("x= " & x)
                elemTabCel.ACapo()
                elemTabCel.Inserisci("z= " & z)
                elemTabCel.ACapo()
                elemTabCel.Inserisci("dz= " & s)

                'tipo evento
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                s = " - "
                ' The type column recognises only terrain and barrier events. Any other event
                ' type, including TipoEvento.Forza, keeps " - " here, although the description
                ' column below does handle Forza.
                Select Case cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l).Tipo
                    Case OmniaIS.GeoCadutaMassi2D.TipoEvento.Terreno
                        If String.Compare(lc, "en", True) = 0 Then
                            s = "Terrain"
                        Else
                            s = "Terreno"
                        End If

                    Case OmniaIS.GeoCadutaMassi2D.TipoEvento.Barriera
                        If String.Compare(lc, "en", True) = 0 Then
                            s = "Barrier"
                        Else
                            s = "Barriera"
                        End If
                End Select
                elemTabCel.Inserisci(s)

                'Descr tipo
                s = " - "
                ' Where the description comes from depends on the event type: IndiceA is mapped
                ' through cm_vrs_PunTer for terrain, through cm_vrs_PunFor for Forza, and used
                ' directly as the barrier index for barriers. A negative mapped index, or a blank
                ' or whitespace description, leaves the cell as " - ".
                Select Case cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l).Tipo
                    Case OmniaIS.GeoCadutaMassi2D.TipoEvento.Terreno
                        Dim iTer As Integer
                        ' For terrain impacts IndiceA is used as a profile index, and
                        ' cm_vrs_PunTer turns it into a terrain number, just as the profile table
                        ' does for each vertex.
                        iTer = cm_vrs_PunTer(cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l).IndiceA)
                        If iTer >= 0 Then
                            If Not String.IsNullOrWhiteSpace(cm_ter_desc(iTer)) Then
                                s = cm_ter_desc(iTer)
                            End If
                        End If

                    Case OmniaIS.GeoCadutaMassi2D.TipoEvento.Forza
                        Dim iFor As Integer
                        ' Forza events follow the same two-step lookup as terrain, but go through
                        ' cm_vrs_PunFor and cm_for_desc.
                        iFor = cm_vrs_PunFor(cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l).IndiceA)
                        If iFor >= 0 Then
                            If Not String.IsNullOrWhiteSpace(cm_for_desc(iFor)) Then
                                s = cm_for_desc(iFor)
                            End If
                        End If

                    Case OmniaIS.GeoCadutaMassi2D.TipoEvento.Barriera
                        Dim iBar As Integer
                        ' For barrier impacts IndiceA is already the barrier number, so
                        ' cm_bar_desc is indexed directly. AndAlso ensures a negative index never
                        ' reaches the array.
                        iBar = cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l).IndiceA
                        If iBar >= 0 AndAlso Not String.IsNullOrWhiteSpace(cm_bar_desc(iBar)) Then
                            s = cm_bar_desc(iBar)
                        End If

                End Select
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.Inserisci(s)


                'tempo
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                ' The event time is printed as stored, rounded to two decimals, under the seconds
                ' header.
                elemTabCel.Inserisci(Math.Round(cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l).Tempo, 2).ToString)

                'tipo moto
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                ' Only the motion after the event (Moto1) is reported. The three known motion
                ' types are translated according to lc, and any other value prints " - ".
                If cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l).Moto1 = OmniaIS.GeoCadutaMassi2D.TipoMoto.VoloLibero Then
                    If String.Compare(lc, "en", True) = 0 Then
                        elemTabCel.Inserisci("free flight")
                    Else
                        elemTabCel.Inserisci("volo libero")
                    End If
                ElseIf cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l).Moto1 = OmniaIS.GeoCadutaMassi2D.TipoMoto.VoloRallentato Then
                    If String.Compare(lc, "en", True) = 0 Then
                        elemTabCel.Inserisci("hindered flight")
                    Else
                        elemTabCel.Inserisci("volo rallentato")
                    End If
                ElseIf cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l).Moto1 = OmniaIS.GeoCadutaMassi2D.TipoMoto.Rototraslazione Then
                    If String.Compare(lc, "en", True) = 0 Then
                        elemTabCel.Inserisci("roto-sliding")
                    Else
                        elemTabCel.Inserisci("rototraslazione")
                    End If

                Else
                    elemTabCel.Inserisci(" - ")
                End If


                'velocità
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)

                Dim vmod As String
                ' The velocity cell shows the magnitude first, rounded to three decimals, then the
                ' x and z components rounded to two, all divided by 100. For example, stored
                ' components of 300 and -400 with a magnitude of 500 print as 5, x: 3, z: -4. The
                ' variables x and z are reused from the coordinate cell.
                x = Math.Round(cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l).Velocita1.u / 100.0, 2).ToString
                z = Math.Round(cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l).Velocita1.v / 100.0, 2).ToString
                vmod = Math.Round(cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l).Velocita1.Modulo / 100.0, 3).ToString
                elemTabCel.Inserisci(vmod)
                elemTabCel.ACapo()
                elemTabCel.Inserisci("x: " & x)
                elemTabCel.ACapo()
                elemTabCel.Inserisci("z: " & z)

                'energia prima
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                ' The energy before impact is divided by 1000 and rounded to three decimals to
                ' match the kJ header. For example, a stored 12345.6 becomes 12.346.
                elemTabCel.Inserisci(Math.Round(cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l).EnergiaTr0 / 1000.0, 3).ToString)

                'energia dopo
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                ' The energy after impact is printed only from the second event onwards, which
                ' keeps it consistent with dz and the dissipated energy, since those columns also
                ' leave event 0 as " - ".
                If l > 0 Then
                    elemTabCel.Inserisci(Math.Round(cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l).EnergiaTr1 / 1000.0, 3).ToString)
                Else
                    elemTabCel.Inserisci(" - ")
                End If


                'energia dissipata
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                If l > 0 Then
                    ' Dissipated energy is the energy before the impact minus the energy after it,
                    ' scaled to kJ. For example, 5000 before and 3000 after give (5000 - 3000) /
                    ' 1000 = 2. A negative result would be printed as it is.
                    elemTabCel.Inserisci(Math.Round((cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l).EnergiaTr0 - cm_cin_rm.DatiTraiettorie.Traiettoria(nTrMax).Evento(l).EnergiaTr1) / 1000.0, 3).ToString)
                Else
                    elemTabCel.Inserisci(" - ")
                End If

            Next

            'inserisci immagine della traiettoria massima distanza - numerazione eventi
            nomeFileImg = System.IO.Path.GetTempFileName
            ' The drawing of trajectory nTrMax, with its numbered events, is added, preceded by a
            ' blank line, only when SalvaDisegnoTraiettoria reports success. On failure nothing is
            ' added, and the temporary file is left unused.
            If SalvaDisegnoTraiettoria(nTrMax, nomeFileImg, 800, um, us, lc) Then
                elemP = New OmniaIS.RelEParagrafo(rl)
                elemP.Inserisci("")
                elemI = New OmniaIS.RelEImmagine(nomeFileImg, OmniaIS.RelImmagine.RelImgFormato.Gif, OmniaIS.RelStileImm.RelDimImmagine.AltezzaPercentualeAltezzaPagina, 17, 12, rl)
            End If


            'cadutaMassi
            elemP = New OmniaIS.RelEParagrafo(rl)
            elemP.Inserisci("")
            elemP = New OmniaIS.RelEParagrafo(rl)
            If String.Compare(lc, "en", True) = 0 Then
                elemP.Inserisci("Main results for all calculated paths:", New OmniaIS.RelStileTes(True, True))
            Else
                elemP.Inserisci("Riassunto del calcolo per tutte le traiettorie:", New OmniaIS.RelStileTes(True, True))
            End If


            If String.Compare(lc, "en", True) = 0 Then
                elemP = New OmniaIS.RelEParagrafo(rl)
                elemP.Inserisci("The following table shows the results for all the calculated paths. ")
                elemP.Inserisci("n.tr.= path index. ")
                elemP.Inserisci("n.e.= number of events. ")
                elemP.Inserisci("t = total fall time. ")
                elemP.Inserisci("dx = distance from detachment niche (projected on X axis). ")
                elemP.Inserisci("t.a. = stop type.")
            Else
                elemP = New OmniaIS.RelEParagrafo(rl)
                elemP.Inserisci("Nella seguente tabella si riportano i dati principali per tutte le traiettorie calcolate. ")
                elemP.Inserisci("n.tr.= indice della traiettoria. ")
                elemP.Inserisci("n.e.= numero di eventi. ")
                elemP.Inserisci("t = tempo totale di caduta. ")
                elemP.Inserisci("dx = distanza dal punto di distacco (proiettata sull'asse X). ")
                elemP.Inserisci("t.a. = tipo di arresto.")
            End If

            ' The summary table has five grey header cells, and the loop below writes one row per
            ' computed trajectory, in the same order.
            elemTab = New OmniaIS.RelETabella(rl)
            elemTabRow = New OmniaIS.RelTabRiga(elemTab)

            'n.
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("n.tr.")

            'n. eventi
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("n.e.")

            'tempo
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("t [s]")

            'distanza dal punto di distacco
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("dx [m]")

            'tipo di arresto
            elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
            elemTabCel.StileCrea()
            elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
            elemTabCel.Inserisci("t.a.")


            Dim n As Integer
            ' Every trajectory held in cm_cin_rm is listed, numbered from 1. There is no filter or
            ' paging, so a run with many blocks produces a correspondingly long table.
            For n = 0 To cm_cin_rm.DatiTraiettorie.NumeroTraiettorie - 1

                'nuova riga
                elemTabRow = New OmniaIS.RelTabRiga(elemTab)

                'indice
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.Inserisci((n + 1).ToString)

                'n. eventi
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.Inserisci(cm_cin_rm.DatiTraiettorie.Traiettoria(n).NumeroEventi.ToString)

                'tempo
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                ' The total time comes from the result object's TempoTraiettoria(n) rather than
                ' from the last event's Tempo, and is formatted with N2.
                elemTabCel.Inserisci(String.Format("{0:N2}", cm_cin_rm.TempoTraiettoria(n)))

                'dx
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                ' dx is the horizontal distance between the first and the last event, taken as an
                ' absolute value, so it ignores the direction of travel. For example, x values of
                ' 250 and 4250 give |4250 - 250| / 100 = 40.00. With zero or one event there is no
                ' distance to measure, so "0" is printed.
                If cm_cin_rm.DatiTraiettorie.Traiettoria(n).NumeroEventi <= 1 Then
                    elemTabCel.Inserisci("0")
                Else
                    Dim x0, x1 As Double
                    x0 = cm_cin_rm.DatiTraiettorie.Traiettoria(n).Evento(0).Punto.x
                    x1 = cm_cin_rm.DatiTraiettorie.Traiettoria(n).Evento(cm_cin_rm.DatiTraiettorie.Traiettoria(n).NumeroEventi - 1).Punto.x
                    elemTabCel.Inserisci(String.Format("{0:N2}", Math.Abs(x1 - x0) / 100.0))
                End If


                'tipo di arresto
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                ' The stop type goes through TestoArresto, so it appears in upper case in the
                ' chosen language.
                elemTabCel.Inserisci(TestoArresto(cm_cin_rm.DatiTraiettorie.Traiettoria(n).Arresto, lc))


            Next

            'grafici
            Dim numtraie = ModuleCadutaMassi.NumeroTotMassi()
            ' The three min/max graphs along the profile (energy, velocity and height) are each
            ' added only when NumeroTotMassi returns more than one. A single block would make the
            ' maximum and minimum curves the same.
            If numtraie > 1 Then

                'Energie
                elemP = New OmniaIS.RelEParagrafo(rl)
                elemP.Inserisci("")
                'Energie
                If String.Compare(lc, "en", True) = 0 Then
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("Maximum and minimum translational energy along the profile.", New OmniaIS.RelStileTes(True, True))
                Else
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("Energia traslazionale massima e minima lungo il profilo.", New OmniaIS.RelStileTes(True, True))
                End If

                If String.Compare(lc, "en", True) = 0 Then

                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("Graph of the ")

                    elemP.Inserisci("maximum", New OmniaIS.RelStileTes(cm_col_grafMax))
                    elemP.Inserisci(" and ")
                    elemP.Inserisci("minimum", New OmniaIS.RelStileTes(cm_col_grafMin))
                    elemP.Inserisci(" energy, along the slope profile, among all the")
                    elemP.Inserisci(String.Format(" {0} ", numtraie))
                    elemP.Inserisci("calculated paths.")
                Else
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("Si rappresenta il grafico dell'energia ")
                    elemP.Inserisci("massima", New OmniaIS.RelStileTes(cm_col_grafMax))
                    elemP.Inserisci(" e ")
                    elemP.Inserisci("minima", New OmniaIS.RelStileTes(cm_col_grafMin))
                    elemP.Inserisci(", lungo il profilo del pendio, tra tutte le")
                    elemP.Inserisci(String.Format(" {0} ", numtraie))
                    elemP.Inserisci("traiettorie calcolate.")
                End If

                'temporanea
                nomeFileImg = System.IO.Path.GetTempFileName
                ' Of the four Boolean flags passed to SalvaDisegnoGrafici, only the first is True
                ' here, and the energy graph is inserted below. The velocity and height graphs
                ' repeat this call with the second and third flags set instead. The fourth flag is
                ' False in every call, and the return value is not checked.
                SalvaDisegnoGrafici(nomeFileImg, True, False, False, False, 800, lc)
                elemI = New OmniaIS.RelEImmagine(nomeFileImg, OmniaIS.RelImmagine.RelImgFormato.Gif, OmniaIS.RelStileImm.RelDimImmagine.AltezzaPercentualeAltezzaPagina, 17, 12, rl)


            End If


            'Velocità
            If numtraie > 1 Then
                elemP = New OmniaIS.RelEParagrafo(rl)
                elemP.Inserisci("")
                If String.Compare(lc, "en", True) = 0 Then
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("Maximum and minimum speed along the profile.", New OmniaIS.RelStileTes(True, True))
                Else
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("Velocità massima e minima lungo il profilo.", New OmniaIS.RelStileTes(True, True))
                End If

                If String.Compare(lc, "en", True) = 0 Then
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("Graph of the ")
                    elemP.Inserisci("maximum", New OmniaIS.RelStileTes(cm_col_grafMax))
                    elemP.Inserisci(" and ")
                    elemP.Inserisci("minimum", New OmniaIS.RelStileTes(cm_col_grafMin))
                    elemP.Inserisci(" speed, along the slope profile, among all the")
                    elemP.Inserisci(String.Format(" {0} ", numtraie))
                    elemP.Inserisci("calculated paths.")
                Else
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("Si rappresenta il grafico della velocità ")
                    elemP.Inserisci("massima", New OmniaIS.RelStileTes(cm_col_grafMax))
                    elemP.Inserisci(" e ")
                    elemP.Inserisci("minima", New OmniaIS.RelStileTes(cm_col_grafMin))
                    elemP.Inserisci(", lungo il profilo del pendio, tra tutte le")
                    elemP.Inserisci(String.Format(" {0} ", numtraie))
                    elemP.Inserisci("traiettorie calcolate.")
                End If

                'temporanea
                nomeFileImg = System.IO.Path.GetTempFileName
                ' Same call as for the energy graph, with only the second flag set, producing the
                ' velocity graph.
                SalvaDisegnoGrafici(nomeFileImg, False, True, False, False, 800, lc)
                elemI = New OmniaIS.RelEImmagine(nomeFileImg, OmniaIS.RelImmagine.RelImgFormato.Gif, OmniaIS.RelStileImm.RelDimImmagine.AltezzaPercentualeAltezzaPagina, 17, 12, rl)


            End If

            'Altezza sul profilo

            If numtraie > 1 Then
                elemP = New OmniaIS.RelEParagrafo(rl)
                elemP.Inserisci("")


                If String.Compare(lc, "en", True) = 0 Then
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("Maximum and minimum height above ground level along the profile.", New OmniaIS.RelStileTes(True, True))
                Else
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("Altezza sul profilo massima e minima lungo il profilo.", New OmniaIS.RelStileTes(True, True))
                End If

                If String.Compare(lc, "en", True) = 0 Then
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("Graph of the ")
                    elemP.Inserisci("maximum", New OmniaIS.RelStileTes(cm_col_grafMax))
                    elemP.Inserisci(" and ")
                    elemP.Inserisci("minimum", New OmniaIS.RelStileTes(cm_col_grafMin))
                    elemP.Inserisci(" height above ground level, along the slope profile, among all the")
                    elemP.Inserisci(String.Format(" {0} ", numtraie))
                    elemP.Inserisci("calculated paths.")
                Else
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("Si rappresenta il grafico dell'altezza sul profilo ")
                    elemP.Inserisci("massima", New OmniaIS.RelStileTes(cm_col_grafMax))
                    elemP.Inserisci(" e ")
                    elemP.Inserisci("minima", New OmniaIS.RelStileTes(cm_col_grafMin))
                    elemP.Inserisci(", lungo il profilo del pendio, tra tutte le")
                    elemP.Inserisci(String.Format(" {0} ", numtraie))
                    elemP.Inserisci("traiettorie calcolate.")
                End If

                'temporanea
                nomeFileImg = System.IO.Path.GetTempFileName
                ' Same call again, with only the third flag set, producing the
                ' height-above-profile graph.
                SalvaDisegnoGrafici(nomeFileImg, False, False, True, False, 800, lc)
                elemI = New OmniaIS.RelEImmagine(nomeFileImg, OmniaIS.RelImmagine.RelImgFormato.Gif, OmniaIS.RelStileImm.RelDimImmagine.AltezzaPercentualeAltezzaPagina, 17, 12, rl)


            End If


            'Riporta risultati su barriera
            'Riporta lo schema di ciascuna barriera con le traiettorie
            'influenti
            'Riporta lo sviluppo temporale del moto di ciascuna barriera

            If cm_bar_num > 0 Then

                'inserisce tabella barriere

                elemP = New OmniaIS.RelEParagrafo(rl)
                ' The barrier results appear only when barriers exist. They start with a table of
                ' the maximum impact energy per barrier, then a statistics section from the
                ' library, then one subsection per barrier.
                elemP.Inserisci("")
                If String.Compare(lc, "en", True) = 0 Then
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("Maximumenergy impact for each barrier", New OmniaIS.RelStileTes(True, True))
                Else
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("Energia traslazionale massima su barriera", New OmniaIS.RelStileTes(True, True))
                End If

                If String.Compare(lc, "en", True) = 0 Then
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("The analysis of all impacts with the barriers is reported, and the maximum impact energies is listed for each barrier:")
                Else
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("Fra tutte le traiettorie ed i rimbalzi calcolati si esegue il calcolo di tutte le collisioni di massi con le barriere e si elencano le massime energie di impatto per ogni barriera:")
                End If

                ' The table has three columns: the 1-based barrier number, the description, and
                ' the maximum energy.
                elemTab = New OmniaIS.RelETabella(rl)
                elemTabRow = New OmniaIS.RelTabRiga(elemTab)

                'indice barriera
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.StileCrea()
                elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
                elemTabCel.Inserisci("bar.")

                'descr. barriera
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.StileCrea()
                elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
                If String.Compare(lc, "en", True) = 0 Then
                    elemTabCel.Inserisci("barrier description")
                Else
                    elemTabCel.Inserisci("descr. barriera")
                End If

                'energia massima
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.StileCrea()
                elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
                elemTabCel.Inserisci("Max E. [kJ]")

                Dim m As Integer
                For m = 0 To cm_bar_num - 1

                    'nuova riga
                    elemTabRow = New OmniaIS.RelTabRiga(elemTab)

                    'indice
                    elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                    elemTabCel.Inserisci((m + 1).ToString)

                    'descr. barriera
                    elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                    elemTabCel.Inserisci(cm_bar_desc(m))

                    'energia massima
                    elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                    ' DatiBarriere.MaxEcin is indexed by the same barrier number m as the input
                    ' arrays, and is divided by 1000 and rounded to three decimals for kJ.
                    elemTabCel.Inserisci(Math.Round(cm_cin_rm.DatiBarriere.MaxEcin(m) / 1000.0, 3).ToString)

                Next


                elemP = New OmniaIS.RelEParagrafo(rl)
                elemP.Inserisci("")

                'Tabella impatto storico
                elemP = New OmniaIS.RelEParagrafo(rl)
                If String.Compare(lc, "en", True) = 0 Then
                    elemP.Inserisci("The analysis of all impacts with the barriers is reported, and the maximum impact energies is listed for each barrier:")
                Else
                    elemP.Inserisci("Si riporta l'analisi di tutte le collisioni con le barriere e si elencano le massime energie di impatto per ogni barriera:")
                End If


                'imposto le opzioni relazione
                Dim orl As New OmniaIS.GeoCadutaMassi2DRelazione.OpzRelazione(rl)
                ' One options object is built around rl and shared by every library call that
                ' follows: the overall barrier statistics, each per-barrier statistics section and
                ' each verification. It carries the units, the image size in pixels and the
                ' language code, so a change here affects all of them together.
                orl.UMConvenzioni = um
                orl.UMSistema = us
                orl.PixelImmagini = 800
                orl.CodiceLingua = lc

                ' The library writes the overall barrier statistics using orl and the computed
                ' results. It is called after the explanatory paragraph, so that paragraph appears
                ' above its output.
                OmniaIS.GeoCadutaMassi2DRelazione.RelazioneStatisticaBarriere(orl, cm_cin_rm)

                elemP = New OmniaIS.RelEParagrafo(rl)
                elemP.Inserisci("")

                'scrive relazione statistica e calcolo barriera
                elemP = New OmniaIS.RelEParagrafo(rl)

                If String.Compare(lc, "en", True) = 0 Then
                    elemP.Inserisci("Following is a detailed analysis of each barrier module on which impacts have occurred:")
                Else
                    elemP.Inserisci("Segue l'analisi dettagliata per ciascun modulo delle barriere su cui si sono verificati impatti:")
                End If


                Dim o As Integer
                ' Each barrier gets its own subsection in index order: a heading, the library's
                ' statistics, an optional row of three images and an optional verification.
                For o = 0 To cm_bar_num - 1

                    'nuova sezione
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("")

                    'barriera
                    elemP = New OmniaIS.RelEParagrafo(rl)

                    ' The heading falls back to "Barrier n" or "Barriera n", numbered from 1, only
                    ' when the description is null or empty. A description made only of spaces is
                    ' printed as it is.
                    If String.IsNullOrEmpty(cm_bar_desc(o)) Then
                        If String.Compare(lc, "en", True) = 0 Then
                            elemP.Inserisci(String.Format("Barrier {0}", o + 1), New OmniaIS.RelStileTes(False, True))
                        Else
                            elemP.Inserisci(String.Format("Barriera {0}", o + 1), New OmniaIS.RelStileTes(False, True))
                        End If
                    Else
                        If String.Compare(lc, "en", True) = 0 Then
                            elemP.Inserisci(String.Format("{0}", cm_bar_desc(o)), New OmniaIS.RelStileTes(False, True))
                        Else
                            elemP.Inserisci(String.Format("{0}", cm_bar_desc(o)), New OmniaIS.RelStileTes(False, True))
                        End If
                    End If

                    'statistica
                    OmniaIS.GeoCadutaMassi2DRelazione.RelazioneStatisticaBarriera(orl, cm_cin_rm, o)

                    'immagini raggruppate
                    Dim imgOK As Boolean = True

                    'risultati impatto
                    Dim imgRimbalzi = System.IO.Path.GetTempFileName
                    ' All three drawings are attempted for every barrier. The If statements are
                    ' independent, so one failure does not skip the other saves. Any single
                    ' failure clears imgOK, and then none of the three images is shown.
                    If Not SalvaDisegnoBarriera(o, imgRimbalzi, OmniaIS.GeoCadutaMassi2D.DatiMoto.RisultatiImpatto, 800, lc) Then
                        imgOK = False
                    End If

                    'sviluppo temporale
                    Dim imgSviluppoT = System.IO.Path.GetTempFileName
                    If Not SalvaDisegnoBarriera(o, imgSviluppoT, OmniaIS.GeoCadutaMassi2D.DatiMoto.SviluppoMotoTempo, 800, lc) Then
                        imgOK = False
                    End If

                    'sviluppo spaziale
                    Dim imgSviluppoS = System.IO.Path.GetTempFileName
                    If Not SalvaDisegnoBarriera(o, imgSviluppoS, OmniaIS.GeoCadutaMassi2D.DatiMoto.SviluppoMotoSpazio, 800, lc) Then
                        imgOK = False
                    End If

                    'raggruppa in tabella
                    If imgOK Then

                        ' The three drawings are placed side by side as three centred cells in a
                        ' one-row table, instead of as separate image elements.
                        elemP = New OmniaIS.RelEParagrafo(rl)
                        elemP.Inserisci("")

                        elemTab = New OmniaIS.RelETabella(rl)
                        elemTabRow = New OmniaIS.RelTabRiga(elemTab)

                        elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                        elemTabCel.StileCrea()
                        ' Here StileCrea is followed by setting the alignment instead of a
                        ' background, so that each drawing is centred within its cell.
                        elemTabCel.Stile.Allineamento = OmniaIS.RelStileCel.RelAllCella.Centrato
                        elemTabCel.Immagine(imgRimbalzi, OmniaIS.RelImmagine.RelImgFormato.Gif, OmniaIS.RelStileImm.RelDimImmagine.AltezzaPercentualeAltezzaPagina, 17, 12)

                        elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                        elemTabCel.StileCrea()
                        elemTabCel.Stile.Allineamento = OmniaIS.RelStileCel.RelAllCella.Centrato
                        elemTabCel.Immagine(imgSviluppoT, OmniaIS.RelImmagine.RelImgFormato.Gif, OmniaIS.RelStileImm.RelDimImmagine.AltezzaPercentualeAltezzaPagina, 17, 12)

                        elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                        elemTabCel.StileCrea()
                        elemTabCel.Stile.Allineamento = OmniaIS.RelStileCel.RelAllCella.Centrato
                        elemTabCel.Immagine(imgSviluppoS, OmniaIS.RelImmagine.RelImgFormato.Gif, OmniaIS.RelStileImm.RelDimImmagine.AltezzaPercentualeAltezzaPagina, 17, 12)

                    End If

                    'verifica barriere
                    If cm_bar_veri(o) <> 0 Then

                        ' A verification is written only for barriers whose cm_bar_veri entry is
                        ' non-zero.
                        elemP = New OmniaIS.RelEParagrafo(rl)
                        elemP.Inserisci("")

                        Dim fs As New OmniaIS.GeoCadutaMassi2D.FsBarriere
                        ' A new FsBarriere is filled by Imposta from the barrier's cm_bar_ifs
                        ' entry. It is then passed, together with orl, the results and the barrier
                        ' number, to the library's verification section.
                        Imposta(fs, cm_bar_ifs(o))
                        OmniaIS.GeoCadutaMassi2DRelazione.RelazioneVerificaBarriera(orl, cm_cin_rm, o, fs)

                    End If


                Next


            End If


            'statistica terreno nell'intera zona___________________________________________________________________________
            If Not cm_cin_rm.DatiSegmenti Is Nothing Then

                ' This section depends on DatiSegmenti and is skipped when that part of the
                ' results is Nothing, even though the trajectory results above were written.
                elemP = New OmniaIS.RelEParagrafo(rl)
                elemP.Inserisci("")
                If String.Compare(lc, "en", True) = 0 Then
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("Statistics gathered by the terrain types in the entire analysis area", New OmniaIS.RelStileTes(True, True))
                Else
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("Energia traslazionale massima sui diversi tipi di terreno", New OmniaIS.RelStileTes(True, True))
                End If

                If String.Compare(lc, "en", True) = 0 Then
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("The following table shows the main results for all calculated paths. ")
                    elemP.Inserisci("ter.= index of the terrain type, ")
                    elemP.Inserisci("Et.= maximum translational kinetic energy between all the paths, ")
                    elemP.Inserisci("ht.= maximum height above ground level between all the paths, ")
                    elemP.Inserisci("Ec.= maximum translational kinetic energy between the paths that hit the ground, ")
                    elemP.Inserisci("nf.= number of blocks that stop on this terrain type.")

                Else
                    elemP = New OmniaIS.RelEParagrafo(rl)
                    elemP.Inserisci("Fra tutte le traiettorie transitate ed i rimbalzi calcolati si elencano le massime energie su ciascun tipo di terreno. ")
                    elemP.Inserisci("ter.= indice del tipo di terreno, ")
                    elemP.Inserisci("Et.= energia cinetica traslazionale massima tra tutte le traiettorie, ")
                    elemP.Inserisci("ht.= altezza sul profilo massima tra tutte le traiettorie, ")
                    elemP.Inserisci("Ec.= energia cinetica traslazionale massima tra le traiettorie che colpiscono il terreno, ")
                    elemP.Inserisci("nf.= numero di blocchi che si fermano sul terreno.")
                End If

                elemTab = New OmniaIS.RelETabella(rl)
                elemTabRow = New OmniaIS.RelTabRiga(elemTab)

                'indice terreno
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.StileCrea()
                elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
                elemTabCel.Inserisci("ter.")

                'descr. terreno
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.StileCrea()
                elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
                If String.Compare(lc, "en", True) = 0 Then
                    elemTabCel.Inserisci("terrain description")
                Else
                    elemTabCel.Inserisci("descr. terreno")
                End If


                'energia cinetica
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.StileCrea()
                elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
                elemTabCel.Inserisci("Max Et. [kJ]")

                'altezza sul profilo
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.StileCrea()
                elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
                elemTabCel.Inserisci("Max ht. [m]")

                'energia cinetica terreno
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.StileCrea()
                elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
                elemTabCel.Inserisci("Max Ec. [kJ]")

                'numero fermate
                elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                elemTabCel.StileCrea()
                elemTabCel.Stile.SfoColore = Drawing.Color.LightGray
                elemTabCel.Inserisci("nf")

                Dim nTer As Integer
                ' Unlike the input terrain table, this one lists every terrain from 0 to
                ' cm_ter_Num - 1, whether or not TerrenoUsato marks it as used, and numbers them
                ' from 1. Each row reads GruppoTerreno at the same terrain index.
                For nTer = 0 To cm_ter_Num - 1

                    'Aggiungiamo una riga
                    elemTabRow = New OmniaIS.RelTabRiga(elemTab)

                    'indice
                    elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                    elemTabCel.Inserisci((nTer + 1).ToString)

                    'descr. terreno
                    elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                    elemTabCel.Inserisci(cm_ter_desc(nTer))

                    'energia cinetica massima
                    elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                    ' The two energy columns are divided by 1000 and rounded to three decimals for
                    ' kJ. The height column is divided by 100 and rounded to two decimals for
                    ' metres.
                    elemTabCel.Inserisci(Math.Round(cm_cin_rm.DatiSegmenti.GruppoTerreno(nTer).TrMaxEcin / 1000.0, 3).ToString)

                    'altezza da sopra il profilo
                    elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                    elemTabCel.Inserisci(Math.Round(cm_cin_rm.DatiSegmenti.GruppoTerreno(nTer).TrMaxHpr / 100.0, 2).ToString)


                    'energia cinetica terreno
                    elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                    elemTabCel.Inserisci(Math.Round(cm_cin_rm.DatiSegmenti.GruppoTerreno(nTer).CoMaxEcin / 1000.0, 3).ToString)

                    'numero fermate
                    elemTabCel = New OmniaIS.RelTabCella(elemTabRow)
                    ' The stop count is printed as stored, with no scaling.
                    elemTabCel.Inserisci(cm_cin_rm.DatiSegmenti.GruppoTerreno(nTer).NumFe.ToString)

                Next

            End If

        End If
    End Sub

End Module
