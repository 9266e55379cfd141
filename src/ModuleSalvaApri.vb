Imports OmniaIS
Imports OmniaIS.AppApriFile


''' <summary>
''' Holds the two routines that move the program's shared analysis state to and from a project file.
''' FileSalva writes every variable as a named key through AppSalvaFile. FileApri clears the state,
''' reads the keys back one record at a time through AppApriFile, and assigns each to the variable
''' of the same name. Both work only on program-wide variables, so calling either one changes what
''' every part of the program sees.
''' </summary>
Module ModuleSalvaApri
    ''' <summary>
    ''' Scalars are written as single named keys. Arrays are written as a count key followed by one
    ''' indexed key per element, for indices 0 to count - 1, so only the used part of each array
    ''' reaches the file. The values written are whatever the globals hold at the moment of the
    ''' call, and nothing is recomputed or validated here. nomefile is passed straight to
    ''' IniziaSalvataggio, which handles the target file.
    ''' </summary>
    Public Sub FileSalva(ByVal nomefile As String)
        ' Starts the save with the program tag and release. Every SalvaValore call below must come
        ' before TerminaSalvataggio. The key strings are the file format: FileApri matches each
        ' name exactly, so renaming a key here means renaming its branch there too. FileApri
        ' dispatches on the name and not on position, so the order of the calls in this method can
        ' change freely.
        AppSalvaFile.IniziaSalvataggio(nomefile, "CalroRia", g_dp.Release)
        '***************
        'SALVA CLASSIFICA AMMASSO ROCCIOSO
        'RMR 
        AppSalvaFile.SalvaValore("rmr_p1_scelto", rmr_p1_scelto)
        ' The rmr_p*_scelto keys hold the chosen entry for each RMR parameter as an integer.
        ' FileApri restores each one with ValoreInteger, so these variables must stay integral on
        ' both sides.
        AppSalvaFile.SalvaValore("rmr_p2_scelto", rmr_p2_scelto)
        AppSalvaFile.SalvaValore("rmr_p3_scelto", rmr_p3_scelto)
        AppSalvaFile.SalvaValore("rmr_p4_scelto", rmr_p4_scelto)
        AppSalvaFile.SalvaValore("rmr_p5_scelto", rmr_p5_scelto)
        ' Parameter 6 is split into an "i" and an "o" variant. Each is its own key with its own
        ' branch in FileApri, so both names must exist on the save side and on the open side.
        AppSalvaFile.SalvaValore("rmr_p6i_scelto", rmr_p6i_scelto)
        AppSalvaFile.SalvaValore("rmr_p6o_scelto", rmr_p6o_scelto)
        ' The computed score and the filled-in flag travel as two independent keys. rmr_calcolato
        ' comes back as an Integer and rmr_compilato as a Boolean, and opening a file never
        ' recomputes the score from the chosen entries.
        AppSalvaFile.SalvaValore("rmr_calcolato", rmr_calcolato)
        AppSalvaFile.SalvaValore("rmr_compilato", rmr_compilato)
        'RMR89
        AppSalvaFile.SalvaValore("rmr89_p1_calc", rmr89_p1_calc)
        ' Each RMR89 parameter is stored as three keys: a _calc flag read as Boolean, a _val, and
        ' the input quantity, both read as Double.
        AppSalvaFile.SalvaValore("rmr89_p1_val", rmr89_p1_val)
        ' For p1 the input quantity is rmr89_p1_sigma. p2 uses _rqd and p3 uses _spaz, and each of
        ' these is restored with ValoreDouble.
        AppSalvaFile.SalvaValore("rmr89_p1_sigma", rmr89_p1_sigma)

        ' The _calc flag and the _val number of each parameter are restored separately. Opening a
        ' file does not recompute _val from the input quantity, so the saved number is shown even
        ' if the inputs would now give another result.
        AppSalvaFile.SalvaValore("rmr89_p2_calc", rmr89_p2_calc)
        AppSalvaFile.SalvaValore("rmr89_p2_val", rmr89_p2_val)
        AppSalvaFile.SalvaValore("rmr89_p2_rqd", rmr89_p2_rqd)

        AppSalvaFile.SalvaValore("rmr89_p3_calc", rmr89_p3_calc)
        AppSalvaFile.SalvaValore("rmr89_p3_val", rmr89_p3_val)
        AppSalvaFile.SalvaValore("rmr89_p3_spaz", rmr89_p3_spaz)

        ' p4 has no single input quantity like p1 to p3. Its data is five sub-choices, v1 to v5,
        ' each saved as an integer and a text, in addition to the p4 flag and value.
        AppSalvaFile.SalvaValore("rmr89_p4_calc", rmr89_p4_calc)
        AppSalvaFile.SalvaValore("rmr89_p4_val", rmr89_p4_val)
        AppSalvaFile.SalvaValore("rmr89_p4_v1_val", rmr89_p4_v1_val)
        ' Each choice is stored both as an integer and as its text, and FileApri restores the two
        ' independently. Neither is rebuilt from the other on open.
        AppSalvaFile.SalvaValore("rmr89_p4_v1_txt", rmr89_p4_v1_txt)
        ' v2 to v5 follow the same integer and text pattern as v1. FileApri has one branch for
        ' each of these ten keys, so adding a sixth sub-choice needs two new branches there.
        AppSalvaFile.SalvaValore("rmr89_p4_v2_val", rmr89_p4_v2_val)
        AppSalvaFile.SalvaValore("rmr89_p4_v2_txt", rmr89_p4_v2_txt)
        AppSalvaFile.SalvaValore("rmr89_p4_v3_val", rmr89_p4_v3_val)
        AppSalvaFile.SalvaValore("rmr89_p4_v3_txt", rmr89_p4_v3_txt)
        AppSalvaFile.SalvaValore("rmr89_p4_v4_val", rmr89_p4_v4_val)
        AppSalvaFile.SalvaValore("rmr89_p4_v4_txt", rmr89_p4_v4_txt)
        AppSalvaFile.SalvaValore("rmr89_p4_v5_val", rmr89_p4_v5_val)
        AppSalvaFile.SalvaValore("rmr89_p4_v5_txt", rmr89_p4_v5_txt)

        ' From p5 on, RMR89 parameters are stored as a single integer choice, as in the plain RMR
        ' set, with no _calc or _val keys.
        AppSalvaFile.SalvaValore("rmr89_p5_scelto", rmr89_p5_scelto)
        AppSalvaFile.SalvaValore("rmr89_p6i_scelto", rmr89_p6i_scelto)
        AppSalvaFile.SalvaValore("rmr89_p6o_scelto", rmr89_p6o_scelto)
        ' rmr89_calcolato is read back as an Integer and rmr89_compilato as a Boolean, matching
        ' the plain RMR pair.
        AppSalvaFile.SalvaValore("rmr89_calcolato", rmr89_calcolato)
        AppSalvaFile.SalvaValore("rmr89_compilato", rmr89_compilato)
        ' The derived results coe, phi and E are saved rather than rebuilt on open. All three come
        ' back as Doubles.
        AppSalvaFile.SalvaValore("rmr89_coe", rmr89_coe)
        AppSalvaFile.SalvaValore("rmr89_phi", rmr89_phi)
        AppSalvaFile.SalvaValore("rmr89_E", rmr89_E)

        'RMR riferimenti
        AppSalvaFile.SalvaValore("rmrRMRa", rmrRMRa)
        ' The three reference values rmrRMRa to rmrRMRc are each restored with ValoreInteger.
        AppSalvaFile.SalvaValore("rmrRMRb", rmrRMRb)
        AppSalvaFile.SalvaValore("rmrRMRc", rmrRMRc)

        'Q di Barton
        AppSalvaFile.SalvaValore("q_rqd", q_rqd)
        ' q_rqd comes back as an Integer while q_jv is a Double. The five joint-parameter choices
        ' that follow are all integers.
        AppSalvaFile.SalvaValore("q_jv", q_jv)
        AppSalvaFile.SalvaValore("q_ja_scelto", q_ja_scelto)
        AppSalvaFile.SalvaValore("q_jn_scelto", q_jn_scelto)
        AppSalvaFile.SalvaValore("q_jr_scelto", q_jr_scelto)
        AppSalvaFile.SalvaValore("q_jw_scelto", q_jw_scelto)
        AppSalvaFile.SalvaValore("q_srf_scelto", q_srf_scelto)
        ' q_calcolato is restored with ValoreDouble, unlike the integer *_calcolato values of RMR
        ' and GSI.
        AppSalvaFile.SalvaValore("q_calcolato", q_calcolato)
        AppSalvaFile.SalvaValore("q_compilato", q_compilato)

        'GSI
        AppSalvaFile.SalvaValore("gsi_p1_scelto", gsi_p1_scelto)
        ' The GSI keys are p1 to p4, then p6i and p6o. Any key added to this group needs a
        ' matching branch in FileApri, because an unmatched name is skipped on open.
        AppSalvaFile.SalvaValore("gsi_p2_scelto", gsi_p2_scelto)
        AppSalvaFile.SalvaValore("gsi_p3_scelto", gsi_p3_scelto)
        AppSalvaFile.SalvaValore("gsi_p4_scelto", gsi_p4_scelto)
        AppSalvaFile.SalvaValore("gsi_p6i_scelto", gsi_p6i_scelto)
        AppSalvaFile.SalvaValore("gsi_p6o_scelto", gsi_p6o_scelto)
        ' gsi_calcolato is an Integer and gsi_compilato a Boolean when read back.
        AppSalvaFile.SalvaValore("gsi_calcolato", gsi_calcolato)
        AppSalvaFile.SalvaValore("gsi_compilato", gsi_compilato)

        'DEERE
        AppSalvaFile.SalvaValore("deere_rqd", deere_rqd)
        ' Each Deere quantity is paired with a _calc flag that is read back as a Boolean.
        ' deere_rqd is restored as an Integer, while jv and sm are restored as Doubles.
        AppSalvaFile.SalvaValore("deere_calc_rqd", deere_calc_rqd)
        AppSalvaFile.SalvaValore("deere_jv", deere_jv)
        AppSalvaFile.SalvaValore("deere_calc_jv", deere_calc_jv)
        AppSalvaFile.SalvaValore("deere_sm", deere_sm)
        AppSalvaFile.SalvaValore("deere_calc_sm", deere_calc_sm)
        ' deere_calcolato is read back as an Integer.
        AppSalvaFile.SalvaValore("deere_calcolato", deere_calcolato)
        AppSalvaFile.SalvaValore("deere_compilato", deere_compilato)

        'WICKHAM
        AppSalvaFile.SalvaValore("wick_A1", wick_A1)
        ' wick_A1 has a text key but no _valore key. A2, B and C each have a choice, a text and a
        ' Double value.
        AppSalvaFile.SalvaValore("wick_A2", wick_A2)
        AppSalvaFile.SalvaValore("wick_A1_txt", wick_A1_txt)
        AppSalvaFile.SalvaValore("wick_A2_txt", wick_A2_txt)
        AppSalvaFile.SalvaValore("wick_A2_valore", wick_A2_valore)
        AppSalvaFile.SalvaValore("wick_B", wick_B)
        AppSalvaFile.SalvaValore("wick_B_txt", wick_B_txt)
        AppSalvaFile.SalvaValore("wick_B_valore", wick_B_valore)
        AppSalvaFile.SalvaValore("wick_C", wick_C)
        AppSalvaFile.SalvaValore("wick_C_txt", wick_C_txt)
        AppSalvaFile.SalvaValore("wick_C_valore", wick_C_valore)
        ' The relation choice wick_rel is an Integer saved together with its text. wick_calcolato
        ' comes back as an Integer.
        AppSalvaFile.SalvaValore("wick_rel", wick_rel)
        AppSalvaFile.SalvaValore("wick_rel_txt", wick_rel_txt)
        AppSalvaFile.SalvaValore("wick_calcolato", wick_calcolato)
        AppSalvaFile.SalvaValore("wick_compilato", wick_compilato)

        'ROMANA
        AppSalvaFile.SalvaValore("roma_F1_valore", roma_F1_valore)
        ' The two angles of factor F1 are saved next to F1's value, and all three come back as
        ' Doubles.
        AppSalvaFile.SalvaValore("roma_F1_immGiunto", roma_F1_immGiunto)
        AppSalvaFile.SalvaValore("roma_F1_immFronte", roma_F1_immFronte)

        AppSalvaFile.SalvaValore("roma_F2_valore", roma_F2_valore)
        AppSalvaFile.SalvaValore("roma_F2_inclGiunto", roma_F2_inclGiunto)

        ' roma_F3_valore is restored with ValoreInteger, although the F1 and F2 values are
        ' Doubles.
        AppSalvaFile.SalvaValore("roma_F3_valore", roma_F3_valore)
        AppSalvaFile.SalvaValore("roma_F3_inclVers", roma_F3_inclVers)
        AppSalvaFile.SalvaValore("roma_F3_txt", roma_F3_txt)

        ' F4 keeps a choice, a value and a text. FileApri restores them through ValoreInteger,
        ' ValoreInteger and Valore.
        AppSalvaFile.SalvaValore("roma_F4", roma_F4)
        AppSalvaFile.SalvaValore("roma_F4_valore", roma_F4_valore)
        AppSalvaFile.SalvaValore("roma_F4_txt", roma_F4_txt)

        ' roma_calcolato comes back as an Integer. Its text label is stored as a separate key and
        ' restored as it is.
        AppSalvaFile.SalvaValore("roma_calcolato", roma_calcolato)
        AppSalvaFile.SalvaValore("roma_calcolato_txt", roma_calcolato_txt)
        AppSalvaFile.SalvaValore("roma_compilato", roma_compilato)

        'JEEK
        AppSalvaFile.SalvaValore("jek_1", jek_1)
        ' The eleven jek choices are written first and their eleven texts after them. Because
        ' FileApri matches by name, this split has no effect on reading.
        AppSalvaFile.SalvaValore("jek_2", jek_2)
        AppSalvaFile.SalvaValore("jek_3", jek_3)
        AppSalvaFile.SalvaValore("jek_4", jek_4)
        AppSalvaFile.SalvaValore("jek_5", jek_5)
        AppSalvaFile.SalvaValore("jek_6", jek_6)
        AppSalvaFile.SalvaValore("jek_7", jek_7)
        AppSalvaFile.SalvaValore("jek_8", jek_8)
        AppSalvaFile.SalvaValore("jek_9", jek_9)
        AppSalvaFile.SalvaValore("jek_10", jek_10)
        AppSalvaFile.SalvaValore("jek_11", jek_11)

        ' Each jek_N_txt pairs with jek_N by its number. FileApri has a separate branch for each
        ' of the 22 keys.
        AppSalvaFile.SalvaValore("jek_1_txt", jek_1_txt)
        AppSalvaFile.SalvaValore("jek_2_txt", jek_2_txt)
        AppSalvaFile.SalvaValore("jek_3_txt", jek_3_txt)
        AppSalvaFile.SalvaValore("jek_4_txt", jek_4_txt)
        AppSalvaFile.SalvaValore("jek_5_txt", jek_5_txt)
        AppSalvaFile.SalvaValore("jek_6_txt", jek_6_txt)
        AppSalvaFile.SalvaValore("jek_7_txt", jek_7_txt)
        AppSalvaFile.SalvaValore("jek_8_txt", jek_8_txt)
        AppSalvaFile.SalvaValore("jek_9_txt", jek_9_txt)
        AppSalvaFile.SalvaValore("jek_10_txt", jek_10_txt)
        AppSalvaFile.SalvaValore("jek_11_txt", jek_11_txt)

        ' jek_coe, jek_phi and jek_E come back as Doubles, and jek_compilato comes back as a
        ' Boolean.
        AppSalvaFile.SalvaValore("jek_calcolato", jek_calcolato)
        AppSalvaFile.SalvaValore("jek_coe", jek_coe)
        AppSalvaFile.SalvaValore("jek_phi", jek_phi)
        AppSalvaFile.SalvaValore("jek_E", jek_E)
        AppSalvaFile.SalvaValore("jek_compilato", jek_compilato)
        ' jek_rmrc is a Double. It is saved and read back together with its Boolean flag
        ' jek_rmrc_ok.
        AppSalvaFile.SalvaValore("jek_rmrc", jek_rmrc)
        AppSalvaFile.SalvaValore("jek_rmrc_ok", jek_rmrc_ok)

        'classifica chiuso
        AppSalvaFile.SalvaValore("rob_calcolato", rob_calcolato)
        ' rob_calcolato comes back as a Double and rob_compilato as a Boolean.
        AppSalvaFile.SalvaValore("rob_compilato", rob_compilato)
        ' rob_A1, rob_A1s and rob_A2 to rob_A4 are integer choices. Only A1 to A4 have a matching
        ' text key.
        AppSalvaFile.SalvaValore("rob_A1", rob_A1)
        AppSalvaFile.SalvaValore("rob_A1s", rob_A1s)
        AppSalvaFile.SalvaValore("rob_A2", rob_A2)
        AppSalvaFile.SalvaValore("rob_A3", rob_A3)
        AppSalvaFile.SalvaValore("rob_A4", rob_A4)

        AppSalvaFile.SalvaValore("rob_A1_txt", rob_A1_txt)
        AppSalvaFile.SalvaValore("rob_A2_txt", rob_A2_txt)
        AppSalvaFile.SalvaValore("rob_A3_txt", rob_A3_txt)
        AppSalvaFile.SalvaValore("rob_A4_txt", rob_A4_txt)

        ' rob_coe, rob_phi and rob_cls are read back through Valore, the same accessor the text
        ' keys use. rob_CoePhi is a Boolean. Keep each accessor in step with the variable's type
        ' if either one changes.
        AppSalvaFile.SalvaValore("rob_coe", rob_coe)
        AppSalvaFile.SalvaValore("rob_phi", rob_phi)
        AppSalvaFile.SalvaValore("rob_cls", rob_cls)
        AppSalvaFile.SalvaValore("rob_CoePhi", rob_CoePhi)

        'classifica senmat
        AppSalvaFile.SalvaValore("sen_calcolato", sen_calcolato)
        ' sen_calcolato is read back as a Double and sen_compilato as a Boolean.
        AppSalvaFile.SalvaValore("sen_compilato", sen_compilato)
        ' Factor A1 is saved with its inputs Is, R, K and Su. K is the only integer among them,
        ' and sen_A1_K_ok is its Boolean switch.
        AppSalvaFile.SalvaValore("sen_A1", sen_A1)
        AppSalvaFile.SalvaValore("sen_A1_Is", sen_A1_Is)
        AppSalvaFile.SalvaValore("sen_A1_R", sen_A1_R)
        AppSalvaFile.SalvaValore("sen_A1_K_ok", sen_A1_K_ok)
        AppSalvaFile.SalvaValore("sen_A1_K", sen_A1_K)
        AppSalvaFile.SalvaValore("sen_A1_Su", sen_A1_Su)

        ' A2 carries sen_A2_rqd and A3 carries sen_A3_s. All four of these keys come back as
        ' Doubles.
        AppSalvaFile.SalvaValore("sen_A2", sen_A2)
        AppSalvaFile.SalvaValore("sen_A2_rqd", sen_A2_rqd)
        AppSalvaFile.SalvaValore("sen_A3", sen_A3)
        AppSalvaFile.SalvaValore("sen_A3_s", sen_A3_s)

        ' sen_A4 is a Double, while its five sub-choices sen_A4_1 to sen_A4_5 are integers, each
        ' with its own text key.
        AppSalvaFile.SalvaValore("sen_A4", sen_A4)
        AppSalvaFile.SalvaValore("sen_A4_1", sen_A4_1)
        AppSalvaFile.SalvaValore("sen_A4_2", sen_A4_2)
        AppSalvaFile.SalvaValore("sen_A4_3", sen_A4_3)
        AppSalvaFile.SalvaValore("sen_A4_4", sen_A4_4)
        AppSalvaFile.SalvaValore("sen_A4_5", sen_A4_5)
        AppSalvaFile.SalvaValore("sen_A4_1_txt", sen_A4_1_txt)
        AppSalvaFile.SalvaValore("sen_A4_2_txt", sen_A4_2_txt)
        AppSalvaFile.SalvaValore("sen_A4_3_txt", sen_A4_3_txt)
        AppSalvaFile.SalvaValore("sen_A4_4_txt", sen_A4_4_txt)
        AppSalvaFile.SalvaValore("sen_A4_5_txt", sen_A4_5_txt)

        ' sen_A5 and sen_A6 are Doubles, each saved with one text key.
        AppSalvaFile.SalvaValore("sen_A5", sen_A5)
        AppSalvaFile.SalvaValore("sen_A6", sen_A6)
        AppSalvaFile.SalvaValore("sen_A5_txt", sen_A5_txt)
        AppSalvaFile.SalvaValore("sen_A6_txt", sen_A6_txt)

        ' sen_coe, sen_phi and sen_cls, like the rob_ results, are read back through Valore.
        AppSalvaFile.SalvaValore("sen_coe", sen_coe)
        AppSalvaFile.SalvaValore("sen_phi", sen_phi)
        AppSalvaFile.SalvaValore("sen_cls", sen_cls)

        'DESCRIZIONE LAVORO
        AppSalvaFile.SalvaValore("dg_impresa", dg_impresa)
        ' The job-description keys are strings read back with Valore. The one exception is
        ' dg_dataril, which FileApri restores with ValoreDate.
        AppSalvaFile.SalvaValore("dg_commit", dg_commit)
        AppSalvaFile.SalvaValore("dg_locsito", dg_locsito)
        AppSalvaFile.SalvaValore("dg_dataril", dg_dataril)
        AppSalvaFile.SalvaValore("dg_caratt", dg_caratt)
        AppSalvaFile.SalvaValore("dg_oper", dg_oper)
        AppSalvaFile.SalvaValore("dg_filogo", dg_filogo)

        'NOTE
        AppSalvaFile.SalvaValore("note_class_eseg", note_class_eseg)

        'DATI DI GIACITURA
        'giacitura generica
        AppSalvaFile.SalvaValore("g_numgia", g_numgia)
        ' giac_compilato sits between the count and the elements. Its position does not matter,
        ' because reading is by name.
        AppSalvaFile.SalvaValore("giac_compilato", giac_compilato)
        ' The count is written before the elements, and with g_numgia = 0 no element is written.
        ' Each element carries its index k as the third argument, and FileApri reads it back
        ' through Indice(0).
        For k As Integer = 0 To g_numgia - 1
            ' g_dip and g_dipdir are Doubles and g_nome is a string. All three share index k, so
            ' orientation set k is rebuilt from three separate records on open.
            AppSalvaFile.SalvaValore("g_dip", g_dip(k), k)
            AppSalvaFile.SalvaValore("g_dipdir", g_dipdir(k), k)
            AppSalvaFile.SalvaValore("g_nome", g_nome(k), k)
        Next
        'giacitura fronte
        AppSalvaFile.SalvaValore("g_dip_fronte", g_dip_fronte)
        ' The front orientation is a single unindexed set, and fronte_ok is its Boolean flag.
        AppSalvaFile.SalvaValore("g_dipdir_fronte", g_dipdir_fronte)
        AppSalvaFile.SalvaValore("g_nome_fronte", g_nome_fronte)
        AppSalvaFile.SalvaValore("fronte_ok", fronte_ok)

        'giacitura sistemi del mark I
        AppSalvaFile.SalvaValore("g_dip_markI_num", g_dip_markI_num)
        ' With g_dip_markI_num = 2 the loop writes indices 0 and 1 for each of the five arrays,
        ' ten keys in all. With a count of 0 nothing is written.
        For i As Integer = 0 To g_dip_markI_num - 1
            ' Only the current "markI" names are written. FileApri also accepts the older
            ' "mark_1", "mark_2" and "mark" names and stores them into the same arrays.
            AppSalvaFile.SalvaValore("g_dip_markI_1", g_dip_markI_1(i), i)
            AppSalvaFile.SalvaValore("g_dipdir_markI_1", g_dipdir_markI_1(i), i)
            AppSalvaFile.SalvaValore("g_dip_markI_2", g_dip_markI_2(i), i)
            AppSalvaFile.SalvaValore("g_dipdir_markI_2", g_dipdir_markI_2(i), i)
            AppSalvaFile.SalvaValore("g_attrito_markI", g_attrito_markI(i), i)
        Next

        'STEREOGRAMMI
        AppSalvaFile.SalvaValore("s_paster", s_paster)
        ' On reading, s_paster is an Integer, s_sc and s_usapeso are Booleans, and s_aper is a
        ' Double.
        AppSalvaFile.SalvaValore("s_sc", s_sc)
        AppSalvaFile.SalvaValore("s_usapeso", s_usapeso)
        AppSalvaFile.SalvaValore("s_aper", s_aper)

        'Stabilita' nei cunei
        AppSalvaFile.SalvaValore("stc_metodo", stc_metodo)
        ' The stc_fs_compl flags are Booleans. The two _prc values next to the AG and AP flags
        ' come back as Doubles.
        AppSalvaFile.SalvaValore("stc_fs_compl_1_ok", stc_fs_compl_1_ok)
        AppSalvaFile.SalvaValore("stc_fs_compl_2_ok", stc_fs_compl_2_ok)
        AppSalvaFile.SalvaValore("stc_fs_compl_3_ok", stc_fs_compl_3_ok)
        AppSalvaFile.SalvaValore("stc_fs_compl_4_ok", stc_fs_compl_4_ok)
        AppSalvaFile.SalvaValore("stc_fs_compl_5_ok", stc_fs_compl_5_ok)
        AppSalvaFile.SalvaValore("stc_fs_compl_5_ok_AG", stc_fs_compl_5_ok_AG)
        AppSalvaFile.SalvaValore("stc_fs_compl_5_ok_AG_prc", stc_fs_compl_5_ok_AG_prc)
        AppSalvaFile.SalvaValore("stc_fs_compl_5_ok_AP", stc_fs_compl_5_ok_AP)
        AppSalvaFile.SalvaValore("stc_fs_compl_5_ok_AP_prc", stc_fs_compl_5_ok_AP_prc)
        AppSalvaFile.SalvaValore("stc_fs_compl_5_ok_FO", stc_fs_compl_5_ok_FO)
        AppSalvaFile.SalvaValore("stc_phi", stc_phi)
        ' Each named joint (j1, j2, jfr, js and the jtr joint) is saved as a dip, a dip direction
        ' and a color.
        AppSalvaFile.SalvaValore("stc_j1_dip", stc_j1_dip)
        AppSalvaFile.SalvaValore("stc_j1_dipdir", stc_j1_dipdir)
        ' Colors are written as their 32-bit ARGB integer and rebuilt with Color.FromArgb on open,
        ' so the alpha channel survives the round trip.
        AppSalvaFile.SalvaValore("stc_j1_colore", stc_j1_colore.ToArgb)
        ' For example, opaque pure red gives ToArgb = -65536 (&HFFFF0000), which FileApri turns
        ' back into the same color with Color.FromArgb.
        AppSalvaFile.SalvaValore("stc_j2_dip", stc_j2_dip)
        AppSalvaFile.SalvaValore("stc_j2_dipdir", stc_j2_dipdir)
        AppSalvaFile.SalvaValore("stc_j2_colore", stc_j2_colore.ToArgb)
        AppSalvaFile.SalvaValore("stc_jfr_dip", stc_jfr_dip)
        AppSalvaFile.SalvaValore("stc_jfr_dipdir", stc_jfr_dipdir)
        AppSalvaFile.SalvaValore("stc_jfr_colore", stc_jfr_colore.ToArgb)
        AppSalvaFile.SalvaValore("stc_js_dip", stc_js_dip)
        AppSalvaFile.SalvaValore("stc_js_dipdir", stc_js_dipdir)
        AppSalvaFile.SalvaValore("stc_js_colore", stc_js_colore.ToArgb)
        ' The stc_jtr_* joint is written under "stc_jg_*" keys. FileApri maps those same names
        ' back onto stc_jtr_*, so renaming the key on one side alone loses the value on open.
        AppSalvaFile.SalvaValore("stc_jg_dip", stc_jtr_dip)
        ' Read back with ValoreInteger. The variable's type and the accessor used in FileApri must
        ' stay matched.
        AppSalvaFile.SalvaValore("stc_jtr_presente", stc_jtr_presente)
        AppSalvaFile.SalvaValore("stc_jg_dipdir", stc_jtr_dipdir)
        AppSalvaFile.SalvaValore("stc_jg_colore", stc_jtr_colore.ToArgb)
        ' The scalars from here to stc_gw are all restored as Doubles. They are written once,
        ' outside any loop.
        AppSalvaFile.SalvaValore("stc_D", stc_D)
        AppSalvaFile.SalvaValore("stc_H", stc_H)
        AppSalvaFile.SalvaValore("stc_fs_sempl", stc_fs_sempl)
        AppSalvaFile.SalvaValore("stc_j1_phi", stc_j1_phi)
        AppSalvaFile.SalvaValore("stc_j2_phi", stc_j2_phi)
        AppSalvaFile.SalvaValore("stc_j1_coe", stc_j1_coe)
        AppSalvaFile.SalvaValore("stc_j2_coe", stc_j2_coe)
        AppSalvaFile.SalvaValore("stc_gr", stc_gr)
        AppSalvaFile.SalvaValore("stc_gw", stc_gw)

        ' Each stc_foe record is spread over six parallel arrays that share index i. Removing one
        ' of them here leaves that field at its reset value after open.
        AppSalvaFile.SalvaValore("stc_foe_num", stc_foe_num)
        ' With stc_foe_num = 0 the loop bound is -1, so no stc_foe element is written. With 3,
        ' indices 0, 1 and 2 each get six keys.
        For i As Integer = 0 To stc_foe_num - 1
            AppSalvaFile.SalvaValore("stc_foe_dip", stc_foe_dip(i), i)
            AppSalvaFile.SalvaValore("stc_foe_dipdir", stc_foe_dipdir(i), i)
            AppSalvaFile.SalvaValore("stc_foe_int", stc_foe_int(i), i)
            AppSalvaFile.SalvaValore("stc_foe_x", stc_foe_x(i), i)
            AppSalvaFile.SalvaValore("stc_foe_y", stc_foe_y(i), i)
            ' stc_foe_dentro is the only Boolean among the six foe arrays. The other five come
            ' back as Doubles.
            AppSalvaFile.SalvaValore("stc_foe_dentro", stc_foe_dentro(i), i)
        Next

        ' Same layout as stc_foe. stc_tir_aop comes back through ValoreInteger while the other
        ' stc_tir fields are Double.
        AppSalvaFile.SalvaValore("stc_tir_num", stc_tir_num)
        ' stc_tir has eight parallel arrays, two more than stc_foe. stc_tir_res is among the
        ' Double fields, and stc_tir_dentro is Boolean.
        For i As Integer = 0 To stc_tir_num - 1
            AppSalvaFile.SalvaValore("stc_tir_dip", stc_tir_dip(i), i)
            AppSalvaFile.SalvaValore("stc_tir_dipdir", stc_tir_dipdir(i), i)
            AppSalvaFile.SalvaValore("stc_tir_int", stc_tir_int(i), i)
            AppSalvaFile.SalvaValore("stc_tir_res", stc_tir_res(i), i)
            AppSalvaFile.SalvaValore("stc_tir_aop", stc_tir_aop(i), i)
            AppSalvaFile.SalvaValore("stc_tir_x", stc_tir_x(i), i)
            AppSalvaFile.SalvaValore("stc_tir_y", stc_tir_y(i), i)
            AppSalvaFile.SalvaValore("stc_tir_dentro", stc_tir_dentro(i), i)
        Next


        'CATASTO MATERIALI
        'macro catasto materiali
        AppSalvaFile.SalvaValore("cm_usato", cm_usato)

        'dati di sezione
        AppSalvaFile.SalvaValore("cm_vrs_VertNum", cm_vrs_VertNum)
        ' Vertex coordinates and the two per-vertex integers share index i. cm_vrs_VertNum decides
        ' how many vertices are written.
        For i As Integer = 0 To cm_vrs_VertNum - 1
            ' VertX and VertZ are Doubles. PunTer and PunFor come back as Integers.
            AppSalvaFile.SalvaValore("cm_vrs_VertX", cm_vrs_VertX(i), i)
            AppSalvaFile.SalvaValore("cm_vrs_VertZ", cm_vrs_VertZ(i), i)
            AppSalvaFile.SalvaValore("cm_vrs_PunTer", cm_vrs_PunTer(i), i)
            AppSalvaFile.SalvaValore("cm_vrs_PunFor", cm_vrs_PunFor(i), i)
        Next

        'terreni
        AppSalvaFile.SalvaValore("cm_ter_Num", cm_ter_Num)
        ' Each terrain i is spread over eleven arrays, and cm_ter_Num decides how many terrains
        ' are written. With 2, the loop writes 22 indexed keys.
        For i As Integer = 0 To cm_ter_Num - 1
            ' cm_ter_desc is a string. Apart from the color, every other terrain field is a
            ' Double.
            AppSalvaFile.SalvaValore("cm_ter_desc", cm_ter_desc(i), i)
            ' Terrain colors use the same ARGB integer form as the joint colors.
            AppSalvaFile.SalvaValore("cm_ter_colr", cm_ter_colr(i).ToArgb, i)
            ' Each of Rt, Rn, De and Mu is followed by its _Sdev standard-deviation key. cm_ter_Sr
            ' has no deviation key.
            AppSalvaFile.SalvaValore("cm_ter_Rt", cm_ter_Rt(i), i)
            AppSalvaFile.SalvaValore("cm_ter_Rt_Sdev", cm_ter_Rt_Sdev(i), i)
            AppSalvaFile.SalvaValore("cm_ter_Rn", cm_ter_Rn(i), i)
            AppSalvaFile.SalvaValore("cm_ter_Rn_Sdev", cm_ter_Rn_Sdev(i), i)
            AppSalvaFile.SalvaValore("cm_ter_De", cm_ter_De(i), i)
            AppSalvaFile.SalvaValore("cm_ter_De_Sdev", cm_ter_De_Sdev(i), i)
            AppSalvaFile.SalvaValore("cm_ter_Mu", cm_ter_Mu(i), i)
            AppSalvaFile.SalvaValore("cm_ter_Mu_Sdev", cm_ter_Mu_Sdev(i), i)
            AppSalvaFile.SalvaValore("cm_ter_Sr", cm_ter_Sr(i), i)
        Next

        'forze
        AppSalvaFile.SalvaValore("cm_for_nro", cm_for_nro)
        ' Each force record has a description, a color and three Double components. Each component
        ' has its own _sdev key.
        For i As Integer = 0 To cm_for_nro - 1
            AppSalvaFile.SalvaValore("cm_for_desc", cm_for_desc(i), i)
            ' Force colors use ToArgb, like the terrain and joint colors.
            AppSalvaFile.SalvaValore("cm_for_colr", cm_for_colr(i).ToArgb, i)
            AppSalvaFile.SalvaValore("cm_for_hz", cm_for_hz(i), i)
            AppSalvaFile.SalvaValore("cm_for_hz_sdev", cm_for_hz_sdev(i), i)
            AppSalvaFile.SalvaValore("cm_for_mx", cm_for_mx(i), i)
            AppSalvaFile.SalvaValore("cm_for_mx_sdev", cm_for_mx_sdev(i), i)
            AppSalvaFile.SalvaValore("cm_for_my", cm_for_my(i), i)
            AppSalvaFile.SalvaValore("cm_for_my_sdev", cm_for_my_sdev(i), i)
        Next

        'dati zona
        AppSalvaFile.SalvaValore("cm_zd_nro", cm_zd_nro)
        ' Zone geometry and the discontinuity data of each zone are written in one pass under the
        ' same index. FileApri fills both groups by Indice(0), so zone i's data stays aligned
        ' across all the cm_zd_* arrays.
        For i As Integer = 0 To cm_zd_nro - 1
            ' cm_zd_tipo comes back as an Integer, and the four corner coordinates come back as
            ' Doubles.
            AppSalvaFile.SalvaValore("cm_zd_desc", cm_zd_desc(i), i)
            AppSalvaFile.SalvaValore("cm_zd_tipo", cm_zd_tipo(i), i)
            AppSalvaFile.SalvaValore("cm_zd_X0", cm_zd_X0(i), i)
            AppSalvaFile.SalvaValore("cm_zd_Z0", cm_zd_Z0(i), i)
            AppSalvaFile.SalvaValore("cm_zd_X1", cm_zd_X1(i), i)
            AppSalvaFile.SalvaValore("cm_zd_Z1", cm_zd_Z1(i), i)
            ' Each zone has two colors, col0 and col1, and both are stored as ARGB integers.
            AppSalvaFile.SalvaValore("cm_zd_col0", cm_zd_col0(i).ToArgb, i)
            AppSalvaFile.SalvaValore("cm_zd_col1", cm_zd_col1(i).ToArgb, i)

            'dati della discontinuita'
            AppSalvaFile.SalvaValore("cm_zd_di_pv", cm_zd_di_pv(i), i)
            AppSalvaFile.SalvaValore("cm_zd_di_d", cm_zd_di_d(i), i)
            AppSalvaFile.SalvaValore("cm_zd_di_d_Sdev", cm_zd_di_d_Sdev(i), i)
            ' cm_zd_di_num is the only Integer among a zone's discontinuity fields.
            AppSalvaFile.SalvaValore("cm_zd_di_num", cm_zd_di_num(i), i)
            AppSalvaFile.SalvaValore("cm_zd_di_velH", cm_zd_di_velH(i), i)
            AppSalvaFile.SalvaValore("cm_zd_di_velH_Sdev", cm_zd_di_velH_Sdev(i), i)
            AppSalvaFile.SalvaValore("cm_zd_di_velV", cm_zd_di_velV(i), i)
            AppSalvaFile.SalvaValore("cm_zd_di_velV_Sdev", cm_zd_di_velV_Sdev(i), i)
        Next

        'dati barre
        AppSalvaFile.SalvaValore("cm_bar_num", cm_bar_num)
        ' Per-bar values use index i; the global bar parameters below are written once for all
        ' bars.
        For i As Integer = 0 To cm_bar_num - 1
            ' Each bar has two end points, (X0, Z0) and (X1, Z1), stored as Doubles.
            AppSalvaFile.SalvaValore("cm_bar_X0", cm_bar_X0(i), i)
            AppSalvaFile.SalvaValore("cm_bar_Z0", cm_bar_Z0(i), i)
            AppSalvaFile.SalvaValore("cm_bar_X1", cm_bar_X1(i), i)
            AppSalvaFile.SalvaValore("cm_bar_Z1", cm_bar_Z1(i), i)
            AppSalvaFile.SalvaValore("cm_bar_desc", cm_bar_desc(i), i)
            AppSalvaFile.SalvaValore("cm_bar_cat_Sel", cm_bar_cat_Sel(i), i)
            AppSalvaFile.SalvaValore("cm_bar_cat_Mel", cm_bar_cat_Mel(i), i)
            AppSalvaFile.SalvaValore("cm_bar_pzs", cm_bar_pzs(i), i)
            AppSalvaFile.SalvaValore("cm_bar_cs0", cm_bar_cs0(i), i)
            AppSalvaFile.SalvaValore("cm_bar_cs1", cm_bar_cs1(i), i)
            ' cm_bar_veri and cm_bar_ifs come back as Integers. cm_bar_desc is a string, and the
            ' other bar fields are Doubles.
            AppSalvaFile.SalvaValore("cm_bar_veri", cm_bar_veri(i), i)
            AppSalvaFile.SalvaValore("cm_bar_ifs", cm_bar_ifs(i), i)
        Next
        'parametri globali delle barre
        AppSalvaFile.SalvaValore("cm_bar_tipo", cm_bar_tipo)
        ' cm_bar_tipo is an Integer. The three values and their deviations are Doubles. The
        ' deviation suffix here is _Sdv rather than _Sdev, and each key must be spelled the same
        ' way on both sides.
        AppSalvaFile.SalvaValore("cm_bar_Rn", cm_bar_Rn)
        AppSalvaFile.SalvaValore("cm_bar_Rt", cm_bar_Rt)
        AppSalvaFile.SalvaValore("cm_bar_De", cm_bar_De)
        AppSalvaFile.SalvaValore("cm_bar_Rn_Sdv", cm_bar_Rn_Sdv)
        AppSalvaFile.SalvaValore("cm_bar_Rt_Sdv", cm_bar_Rt_Sdv)
        AppSalvaFile.SalvaValore("cm_bar_De_Sdv", cm_bar_De_Sdv)

        'parametri fisici per barre di ancoraggio
        AppSalvaFile.SalvaValore("cm_bar_fsb_nro", cm_bar_fsb_nro)
        ' Only the indexed cm_bar_fsb_* keys are written. The older cm_bar_fs_* names are still
        ' accepted on open but never produced here.
        For i As Integer = 0 To cm_bar_fsb_nro - 1
            ' Each set i of anchor-bar parameters has a description and eight Doubles. When
            ' cm_bar_fsb_nro is 1, only set 0 is written.
            AppSalvaFile.SalvaValore("cm_bar_fsb_desc", cm_bar_fsb_desc(i), i)
            AppSalvaFile.SalvaValore("cm_bar_fsb_dp", cm_bar_fsb_dp(i), i)
            AppSalvaFile.SalvaValore("cm_bar_fsb_rb", cm_bar_fsb_rb(i), i)
            AppSalvaFile.SalvaValore("cm_bar_fsb_vo", cm_bar_fsb_vo(i), i)
            AppSalvaFile.SalvaValore("cm_bar_fsb_ga", cm_bar_fsb_ga(i), i)
            AppSalvaFile.SalvaValore("cm_bar_fsb_tr", cm_bar_fsb_tr(i), i)
            AppSalvaFile.SalvaValore("cm_bar_fsb_r", cm_bar_fsb_r(i), i)
            AppSalvaFile.SalvaValore("cm_bar_fsb_h", cm_bar_fsb_h(i), i)
            AppSalvaFile.SalvaValore("cm_bar_fsb_e", cm_bar_fsb_e(i), i)
        Next

        'parametri opzionali
        AppSalvaFile.SalvaValore("cm_opz_scivse_tem", cm_opz_scivse_tem)
        ' The three scivse options are written as Doubles and restored with ValoreDouble.
        AppSalvaFile.SalvaValore("cm_opz_scivse_dis", cm_opz_scivse_dis)
        AppSalvaFile.SalvaValore("cm_opz_scivse_vel", cm_opz_scivse_vel)
        ' cm_cas_fis comes back as a Boolean and cm_cas_sem as an Integer.
        AppSalvaFile.SalvaValore("cm_cas_fis", cm_cas_fis)
        AppSalvaFile.SalvaValore("cm_cas_sem", cm_cas_sem)

        ' FileApri sets these two to True and 100 before reading, so older files that lack them
        ' open with those values.
        AppSalvaFile.SalvaValore("cm_opz_sezineve", cm_opz_sezineve)
        AppSalvaFile.SalvaValore("cm_opz_sezdxmax", cm_opz_sezdxmax)

        ' cm_opz_scarto, cm_opz_risStop and cm_opz_modri are Integers. The two risStop thresholds
        ' are Doubles.
        AppSalvaFile.SalvaValore("cm_opz_scarto", cm_opz_scarto)
        AppSalvaFile.SalvaValore("cm_opz_risStop", cm_opz_risStop)
        AppSalvaFile.SalvaValore("cm_opz_risStop_vel", cm_opz_risStop_vel)
        AppSalvaFile.SalvaValore("cm_opz_risStop_en", cm_opz_risStop_en)
        AppSalvaFile.SalvaValore("cm_opz_modri", cm_opz_modri)

        ' The _v and _m switches are Booleans, and each is followed by its Double factor, kv or
        ' km.
        AppSalvaFile.SalvaValore("cm_opz_scrn_v", cm_opz_scrn_v)
        AppSalvaFile.SalvaValore("cm_opz_scrn_kv", cm_opz_scrn_kv)
        AppSalvaFile.SalvaValore("cm_opz_scrn_m", cm_opz_scrn_m)
        AppSalvaFile.SalvaValore("cm_opz_scrn_km", cm_opz_scrn_km)

        ' The three crsp coefficients are Doubles.
        AppSalvaFile.SalvaValore("cm_opz_crsp_cfF", cm_opz_crsp_cfF)
        AppSalvaFile.SalvaValore("cm_opz_crsp_cSF", cm_opz_crsp_cSF)
        AppSalvaFile.SalvaValore("cm_opz_crsp_cVn", cm_opz_crsp_cVn)

        ' cm_opz_modrs is an Integer and cm_opz_modrs0_sr is a Boolean.
        AppSalvaFile.SalvaValore("cm_opz_modrs", cm_opz_modrs)
        AppSalvaFile.SalvaValore("cm_opz_modrs0_sr", cm_opz_modrs0_sr)

        'STABILITà A SCIVOLAMENTO
        'parametri generali
        AppSalvaFile.SalvaValore("st2d_SI", st2d_SI)
        ' st2d_SI and st2d_f are the Boolean switches of this group. Every other st2d key is a
        ' Double.
        AppSalvaFile.SalvaValore("st2d_inc_fr", st2d_inc_fr)
        AppSalvaFile.SalvaValore("st2d_inc_psup", st2d_inc_psup)
        AppSalvaFile.SalvaValore("st2d_inc_psci", st2d_inc_psci)
        AppSalvaFile.SalvaValore("st2d_H", st2d_H)
        AppSalvaFile.SalvaValore("st2d_Z", st2d_Z)
        AppSalvaFile.SalvaValore("st2d_Zw", st2d_Zw)
        AppSalvaFile.SalvaValore("st2d_c", st2d_c)
        AppSalvaFile.SalvaValore("st2d_phi", st2d_phi)
        AppSalvaFile.SalvaValore("st2d_gamma", st2d_gamma)
        ' st2d_f_inc and st2d_f_int are written whatever the value of st2d_f, so they survive a
        ' save even while the switch is off.
        AppSalvaFile.SalvaValore("st2d_f", st2d_f)
        AppSalvaFile.SalvaValore("st2d_f_inc", st2d_f_inc)
        AppSalvaFile.SalvaValore("st2d_f_int", st2d_f_int)
        AppSalvaFile.SalvaValore("st2d_fs", st2d_fs)
        AppSalvaFile.SalvaValore("st2d_fs_ssm_kvGiu", st2d_fs_ssm_kvGiu)
        AppSalvaFile.SalvaValore("st2d_fs_ssm_kvSu", st2d_fs_ssm_kvSu)

        'Coefficienti di partecipazione
        AppSalvaFile.SalvaValore("st2d_coeff_c", st2d_coeff_c)
        ' The six participation coefficients are Doubles. The st3d set below uses the same six
        ' names with another prefix, and the two sets are stored and restored separately.
        AppSalvaFile.SalvaValore("st2d_coeff_phi", st2d_coeff_phi)
        AppSalvaFile.SalvaValore("st2d_coeff_gamma", st2d_coeff_gamma)
        AppSalvaFile.SalvaValore("st2d_coeff_gammaW", st2d_coeff_gammaW)
        AppSalvaFile.SalvaValore("st2d_coeff_forza", st2d_coeff_forza)
        AppSalvaFile.SalvaValore("st2d_coeff_fsmin", st2d_coeff_fsmin)

        'coeff parziali MATERIALI
        AppSalvaFile.SalvaValore("st3d_coeff_c", st3d_coeff_c)
        AppSalvaFile.SalvaValore("st3d_coeff_phi", st3d_coeff_phi)
        AppSalvaFile.SalvaValore("st3d_coeff_gamma", st3d_coeff_gamma)
        AppSalvaFile.SalvaValore("st3d_coeff_gammaW", st3d_coeff_gammaW)
        AppSalvaFile.SalvaValore("st3d_coeff_forza", st3d_coeff_forza)
        AppSalvaFile.SalvaValore("st3d_coeff_fsmin", st3d_coeff_fsmin)

        'stabilita di pendio
        AppSalvaFile.SalvaValore("SSM1_Si", SSM1_Si)

        ' Written from enum fields and read back as integers that are cast to the enum. The
        ' numeric values of the Sisma_CatTopo and Sisma_CatSott members are therefore part of the
        ' file format.
        AppSalvaFile.SalvaValore("SSM1_CatTopo", SSM1_CatTopo)
        AppSalvaFile.SalvaValore("SSM1_CatSott", SSM1_CatSott)

        ' SSM1_Fo and SSM1_ag are Doubles on reading.
        AppSalvaFile.SalvaValore("SSM1_Fo", SSM1_Fo)
        AppSalvaFile.SalvaValore("SSM1_ag", SSM1_ag)
        ' "SSm1_kv" and "SSm1_kh" differ in capitalization from the other SSM1 keys. FileApri uses
        ' the same spelling, so both sides must stay identical.
        AppSalvaFile.SalvaValore("SSm1_kv", SSm1_kv)
        AppSalvaFile.SalvaValore("SSm1_kh", SSm1_kh)
        'Termina
        '***************
        AppSalvaFile.TerminaSalvataggio()
    End Sub
    ''' <summary>
    ''' Clears all state with ResetTutto and applies defaults for keys that older files lack. It
    ''' then reads records until LeggiValore returns False, assigning each by name. Indexed keys go
    ''' directly into arrays that are already sized. Keys from the old single-zone layout go into
    ''' locals and are moved into zone 0 after reading closes. A key absent from the file keeps the
    ''' value left by the reset or the defaults, and a key that appears twice keeps the last value
    ''' read.
    ''' </summary>
    Public Sub FileApri(ByVal nomefile As String)
        ' Runs before the defaults below and before any key is read, so both of those can override
        ' whatever it sets.
        Module1_grc.ResetTutto()

        'per compatibilita' vecchi modelli
        Dim mas_tipo As Integer
        ' These locals collect the old single-zone keys while the file is read. They are copied
        ' into zone 0 only once the whole file has been processed and mas_tipo is known.
        Dim mas_di_pv, mas_di_d, mas_di_d_Sdev, mas_di_velH, mas_di_velH_Sdev, mas_di_velV, mas_di_velV_Sdev As Double
        ' Read with ValoreInteger, unlike the Double fields declared just above.
        Dim mas_di_num As Integer
        ' The two corners of the old single zone. They are later copied into cm_zd_X0, Z0, X1 and
        ' Z1 of zone 0.
        Dim mas_X0, mas_X1, mas_Z0, mas_Z1 As Double

        'inizializzazione
        Dim inf_p As New AppApriFile.InfoProgramma
        ' One InfoDato is filled again by each LeggiValore call. Its Nome, Indice and value
        ' accessors describe only the record just read.
        Dim inf_d As New AppApriFile.InfoDato
        ' -1 means that no old single-zone data has been seen. A cm_mas_tipo key with a value of
        ' zero or more triggers the conversion after the loop. Files without that key keep their
        ' zone arrays as read.
        mas_tipo = -1
        'per compatibilita' versioni precedenti
        cm_bar_fsb_nro = 1
        ' Set after ResetTutto so that they override the reset, and before the loop so that a key
        ' in the file overrides them.
        cm_opz_sezineve = True
        cm_opz_sezdxmax = 100

        'Apre il file
        AppApriFile.IniziaLettura(nomefile, inf_p)

        ' The loop ends when LeggiValore returns False. A name that matches none of the branches
        ' falls through the If chain and is ignored, so files that carry extra keys still open.
        Do While AppApriFile.LeggiValore(inf_d)

            'INIZIO SALVATAGGIO
            'Classifica ammasso
            'RMR
            If inf_d.Nome = "rmr_p1_scelto" Then
                ' Each branch reads the value through the accessor that matches the variable:
                ' ValoreInteger, ValoreDouble, ValoreBoolean, ValoreDate, or Valore for text.
                rmr_p1_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rmr_p2_scelto" Then
                rmr_p2_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rmr_p3_scelto" Then
                rmr_p3_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rmr_p4_scelto" Then
                rmr_p4_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rmr_p5_scelto" Then
                rmr_p5_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rmr_p6i_scelto" Then
                rmr_p6i_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rmr_p6o_scelto" Then
                rmr_p6o_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rmr_calcolato" Then
                rmr_calcolato = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rmr_compilato" Then
                rmr_compilato = inf_d.ValoreBoolean

                'RMR89
            ElseIf inf_d.Nome = "rmr89_p1_calc" Then
                ' Each name appears in exactly one branch, so the order of the branches never
                ' changes which variable receives a value.
                rmr89_p1_calc = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "rmr89_p1_val" Then
                rmr89_p1_val = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "rmr89_p1_sigma" Then
                rmr89_p1_sigma = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "rmr89_p2_calc" Then
                rmr89_p2_calc = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "rmr89_p2_val" Then
                rmr89_p2_val = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "rmr89_p2_rqd" Then
                rmr89_p2_rqd = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "rmr89_p3_calc" Then
                rmr89_p3_calc = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "rmr89_p3_val" Then
                rmr89_p3_val = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "rmr89_p3_spaz" Then
                rmr89_p3_spaz = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "rmr89_p4_calc" Then
                rmr89_p4_calc = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "rmr89_p4_val" Then
                rmr89_p4_val = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "rmr89_p4_v1_val" Then
                rmr89_p4_v1_val = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rmr89_p4_v1_txt" Then
                ' The text of each choice comes back verbatim through Valore. Nothing checks it
                ' against the integer read into rmr89_p4_v1_val.
                rmr89_p4_v1_txt = inf_d.Valore
            ElseIf inf_d.Nome = "rmr89_p4_v2_val" Then
                rmr89_p4_v2_val = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rmr89_p4_v2_txt" Then
                rmr89_p4_v2_txt = inf_d.Valore
            ElseIf inf_d.Nome = "rmr89_p4_v3_val" Then
                rmr89_p4_v3_val = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rmr89_p4_v3_txt" Then
                rmr89_p4_v3_txt = inf_d.Valore
            ElseIf inf_d.Nome = "rmr89_p4_v4_val" Then
                rmr89_p4_v4_val = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rmr89_p4_v4_txt" Then
                rmr89_p4_v4_txt = inf_d.Valore
            ElseIf inf_d.Nome = "rmr89_p4_v5_val" Then
                rmr89_p4_v5_val = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rmr89_p4_v5_txt" Then
                rmr89_p4_v5_txt = inf_d.Valore
            ElseIf inf_d.Nome = "rmr89_p5_scelto" Then
                rmr89_p5_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rmr89_p6i_scelto" Then
                rmr89_p6i_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rmr89_p6o_scelto" Then
                rmr89_p6o_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rmr89_calcolato" Then
                rmr89_calcolato = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rmr89_compilato" Then
                rmr89_compilato = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "rmr89_coe" Then
                rmr89_coe = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "rmr89_phi" Then
                rmr89_phi = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "rmr89_E" Then
                rmr89_E = inf_d.ValoreDouble

                'RMR riferimenti 
            ElseIf inf_d.Nome = "rmrRMRa" Then
                ' The reference values are plain integers, with no text keys.
                rmrRMRa = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rmrRMRb" Then
                rmrRMRb = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rmrRMRc" Then
                rmrRMRc = inf_d.ValoreInteger

                'Q di Barton
            ElseIf inf_d.Nome = "q_rqd" Then
                ' q_rqd is an Integer here, while deere_rqd further down is also an Integer and
                ' sen_A2_rqd is a Double. Each accessor follows its own variable.
                q_rqd = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "q_jv" Then
                q_jv = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "q_ja_scelto" Then
                q_ja_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "q_jn_scelto" Then
                q_jn_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "q_jr_scelto" Then
                q_jr_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "q_jw_scelto" Then
                q_jw_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "q_srf_scelto" Then
                q_srf_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "q_calcolato" Then
                q_calcolato = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "q_compilato" Then
                q_compilato = inf_d.ValoreBoolean

                'GSI
            ElseIf inf_d.Nome = "gsi_p1_scelto" Then
                ' The GSI choices use the same integer-choice pattern as the RMR p*_scelto keys.
                gsi_p1_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "gsi_p2_scelto" Then
                gsi_p2_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "gsi_p3_scelto" Then
                gsi_p3_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "gsi_p4_scelto" Then
                gsi_p4_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "gsi_p6i_scelto" Then
                gsi_p6i_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "gsi_p6o_scelto" Then
                gsi_p6o_scelto = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "gsi_calcolato" Then
                gsi_calcolato = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "gsi_compilato" Then
                gsi_compilato = inf_d.ValoreBoolean

                'DEERE
            ElseIf inf_d.Nome = "deere_rqd" Then
                ' Each Deere value and its _calc flag are restored by two separate branches, so a
                ' file may set one without the other.
                deere_rqd = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "deere_calc_rqd" Then
                deere_calc_rqd = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "deere_jv" Then
                deere_jv = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "deere_calc_jv" Then
                deere_calc_jv = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "deere_sm" Then
                deere_sm = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "deere_calc_sm" Then
                deere_calc_sm = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "deere_calcolato" Then
                deere_calcolato = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "deere_compilato" Then
                deere_compilato = inf_d.ValoreBoolean

                'WICKHAM
            ElseIf inf_d.Nome = "wick_A1" Then
                wick_A1 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "wick_A2" Then
                wick_A2 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "wick_A1_txt" Then
                ' The Wickham texts are restored verbatim and are not rebuilt from wick_A1 or
                ' wick_A2.
                wick_A1_txt = inf_d.Valore
            ElseIf inf_d.Nome = "wick_A2_txt" Then
                wick_A2_txt = inf_d.Valore
            ElseIf inf_d.Nome = "wick_A2_valore" Then
                wick_A2_valore = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "wick_B" Then
                wick_B = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "wick_B_txt" Then
                wick_B_txt = inf_d.Valore
            ElseIf inf_d.Nome = "wick_B_valore" Then
                wick_B_valore = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "wick_C" Then
                wick_C = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "wick_C_txt" Then
                wick_C_txt = inf_d.Valore
            ElseIf inf_d.Nome = "wick_C_valore" Then
                wick_C_valore = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "wick_rel" Then
                wick_rel = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "wick_rel_txt" Then
                wick_rel_txt = inf_d.Valore
            ElseIf inf_d.Nome = "wick_calcolato" Then
                wick_calcolato = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "wick_compilato" Then
                wick_compilato = inf_d.ValoreBoolean

                'ROMANA
            ElseIf inf_d.Nome = "roma_F1_valore" Then
                ' roma_F1_immGiunto and roma_F1_immFronte are the two angles saved with F1.
                roma_F1_valore = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "roma_F1_immGiunto" Then
                roma_F1_immGiunto = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "roma_F1_immFronte" Then
                roma_F1_immFronte = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "roma_F2_valore" Then
                roma_F2_valore = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "roma_F2_inclGiunto" Then
                roma_F2_inclGiunto = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "roma_F3_valore" Then
                roma_F3_valore = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "roma_F3_inclVers" Then
                roma_F3_inclVers = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "roma_F3_txt" Then
                roma_F3_txt = inf_d.Valore
            ElseIf inf_d.Nome = "roma_F4" Then
                roma_F4 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "roma_F4_valore" Then
                roma_F4_valore = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "roma_F4_txt" Then
                roma_F4_txt = inf_d.Valore
            ElseIf inf_d.Nome = "roma_calcolato" Then
                roma_calcolato = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "roma_calcolato_txt" Then
                roma_calcolato_txt = inf_d.Valore
            ElseIf inf_d.Nome = "roma_compilato" Then
                roma_compilato = inf_d.ValoreBoolean

                'JEEK
            ElseIf inf_d.Nome = "jek_1" Then
                ' The jek choices and the jek texts are matched in two separate runs of branches.
                ' Either can be extended without touching the other.
                jek_1 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "jek_2" Then
                jek_2 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "jek_3" Then
                jek_3 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "jek_4" Then
                jek_4 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "jek_5" Then
                jek_5 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "jek_6" Then
                jek_6 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "jek_7" Then
                jek_7 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "jek_8" Then
                jek_8 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "jek_9" Then
                jek_9 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "jek_10" Then
                jek_10 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "jek_11" Then
                jek_11 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "jek_calcolato" Then
                ' Read as Double, while most other *_calcolato values come back through
                ' ValoreInteger. Each accessor must match the declared type of its variable.
                jek_calcolato = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "jek_coe" Then
                jek_coe = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "jek_phi" Then
                jek_phi = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "jek_E" Then
                jek_E = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "jek_compilato" Then
                jek_compilato = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "jek_rmrc" Then
                jek_rmrc = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "jek_rmrc_ok" Then
                jek_rmrc_ok = inf_d.ValoreBoolean

            ElseIf inf_d.Nome = "jek_1_txt" Then
                jek_1_txt = inf_d.Valore
            ElseIf inf_d.Nome = "jek_2_txt" Then
                jek_2_txt = inf_d.Valore
            ElseIf inf_d.Nome = "jek_3_txt" Then
                jek_3_txt = inf_d.Valore
            ElseIf inf_d.Nome = "jek_4_txt" Then
                jek_4_txt = inf_d.Valore
            ElseIf inf_d.Nome = "jek_5_txt" Then
                jek_5_txt = inf_d.Valore
            ElseIf inf_d.Nome = "jek_6_txt" Then
                jek_6_txt = inf_d.Valore
            ElseIf inf_d.Nome = "jek_7_txt" Then
                jek_7_txt = inf_d.Valore
            ElseIf inf_d.Nome = "jek_8_txt" Then
                jek_8_txt = inf_d.Valore
            ElseIf inf_d.Nome = "jek_9_txt" Then
                jek_9_txt = inf_d.Valore
            ElseIf inf_d.Nome = "jek_10_txt" Then
                jek_10_txt = inf_d.Valore
            ElseIf inf_d.Nome = "jek_11_txt" Then
                jek_11_txt = inf_d.Valore

                'classifica chiuso 
            ElseIf inf_d.Nome = "rob_calcolato" Then
                rob_calcolato = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "rob_compilato" Then
                rob_compilato = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "rob_A1" Then
                rob_A1 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rob_A1s" Then
                rob_A1s = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rob_A2" Then
                rob_A2 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rob_A3" Then
                rob_A3 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rob_A4" Then
                rob_A4 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "rob_A1_txt" Then
                rob_A1_txt = inf_d.Valore
            ElseIf inf_d.Nome = "rob_A2_txt" Then
                rob_A2_txt = inf_d.Valore
            ElseIf inf_d.Nome = "rob_A3_txt" Then
                rob_A3_txt = inf_d.Valore
            ElseIf inf_d.Nome = "rob_A4_txt" Then
                rob_A4_txt = inf_d.Valore
            ElseIf inf_d.Nome = "rob_coe" Then
                rob_coe = inf_d.Valore
            ElseIf inf_d.Nome = "rob_phi" Then
                rob_phi = inf_d.Valore
            ElseIf inf_d.Nome = "rob_cls" Then
                rob_cls = inf_d.Valore
            ElseIf inf_d.Nome = "rob_CoePhi" Then
                rob_CoePhi = inf_d.ValoreBoolean

                'classifica sen_mat
            ElseIf inf_d.Nome = "sen_calcolato" Then
                ' Unlike rob_calcolato, sen_calcolato is paired with many Double factor inputs,
                ' and the factor choices A4_1 to A4_5 are integers.
                sen_calcolato = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "sen_compilato" Then
                sen_compilato = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "sen_A1" Then
                sen_A1 = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "sen_A1_Is" Then
                sen_A1_Is = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "sen_A1_R" Then
                sen_A1_R = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "sen_A1_K_ok" Then
                sen_A1_K_ok = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "sen_A1_K" Then
                sen_A1_K = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "sen_A1_Su" Then
                sen_A1_Su = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "sen_A2" Then
                sen_A2 = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "sen_A2_rqd" Then
                sen_A2_rqd = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "sen_A3" Then
                sen_A3 = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "sen_A3_s" Then
                sen_A3_s = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "sen_A4" Then
                sen_A4 = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "sen_A4_1" Then
                sen_A4_1 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "sen_A4_2" Then
                sen_A4_2 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "sen_A4_3" Then
                sen_A4_3 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "sen_A4_4" Then
                sen_A4_4 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "sen_A4_5" Then
                sen_A4_5 = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "sen_A4_1_txt" Then
                sen_A4_1_txt = inf_d.Valore
            ElseIf inf_d.Nome = "sen_A4_2_txt" Then
                sen_A4_2_txt = inf_d.Valore
            ElseIf inf_d.Nome = "sen_A4_3_txt" Then
                sen_A4_3_txt = inf_d.Valore
            ElseIf inf_d.Nome = "sen_A4_4_txt" Then
                sen_A4_4_txt = inf_d.Valore
            ElseIf inf_d.Nome = "sen_A4_5_txt" Then
                sen_A4_5_txt = inf_d.Valore
            ElseIf inf_d.Nome = "sen_A5" Then
                sen_A5 = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "sen_A6" Then
                sen_A6 = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "sen_A5_txt" Then
                sen_A5_txt = inf_d.Valore
            ElseIf inf_d.Nome = "sen_A6_txt" Then
                sen_A6_txt = inf_d.Valore
            ElseIf inf_d.Nome = "sen_coe" Then
                sen_coe = inf_d.Valore
            ElseIf inf_d.Nome = "sen_phi" Then
                sen_phi = inf_d.Valore
            ElseIf inf_d.Nome = "sen_cls" Then
                sen_cls = inf_d.Valore

                'DATI DI GIACITURA
            ElseIf inf_d.Nome = "giac_compilato" Then
                ' giac_compilato is restored independently of g_numgia and of the orientation
                ' arrays.
                giac_compilato = inf_d.ValoreBoolean

                'giacitura generica
            ElseIf inf_d.Nome = "g_dip" Then
                ' Indexed values are stored straight at Indice(0). The receiving array must
                ' already be large enough for every index in the file. Because of this, the count
                ' key does not have to come first and is not compared with the index.
                g_dip(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "g_dipdir" Then
                ' Element k lands in slot k whatever order the records arrive in, because the
                ' index comes from the record and not from a counter.
                g_dipdir(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "g_nome" Then
                g_nome(inf_d.Indice(0)) = inf_d.Valore
            ElseIf inf_d.Nome = "g_numgia" Then
                ' The count can be set before or after the elements of its array, since the
                ' elements are placed by their own index.
                g_numgia = inf_d.ValoreInteger

                'giacitura fronte
            ElseIf inf_d.Nome = "g_dip_fronte" Then
                g_dip_fronte = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "g_dipdir_fronte" Then
                g_dipdir_fronte = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "g_nome_fronte" Then
                g_nome_fronte = inf_d.Valore
            ElseIf inf_d.Nome = "fronte_ok" Then
                fronte_ok = inf_d.ValoreBoolean

                'giacitura maschera sistemi del mark I (lasciata per compatibilita' con versioni precedenti
            ElseIf inf_d.Nome = "g_dip_mark_1" Then
                ' Keys with the older "mark_1" spelling fill the same arrays as the current
                ' "markI_1" keys. They carry no count of their own, so g_dip_markI_num changes
                ' only when the file holds a g_dip_markI_num key.
                g_dip_markI_1(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "g_dipdir_mark_1" Then
                g_dipdir_markI_1(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "g_dip_mark_2" Then
                g_dip_markI_2(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "g_dipdir_mark_2" Then
                g_dipdir_markI_2(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "g_attrito_mark" Then
                g_attrito_markI(inf_d.Indice(0)) = inf_d.ValoreDouble

                'giacitura maschera sistemi del mark I
            ElseIf inf_d.Nome = "g_dip_markI_num" Then
                g_dip_markI_num = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "g_dip_markI_1" Then
                g_dip_markI_1(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "g_dipdir_markI_1" Then
                g_dipdir_markI_1(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "g_dip_markI_2" Then
                g_dip_markI_2(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "g_dipdir_markI_2" Then
                g_dipdir_markI_2(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "g_attrito_markI" Then
                g_attrito_markI(inf_d.Indice(0)) = inf_d.ValoreDouble

                'stereogrammi
            ElseIf inf_d.Nome = "s_paster" Then
                s_paster = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "s_sc" Then
                s_sc = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "s_usapeso" Then
                s_usapeso = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "s_aper" Then
                s_aper = inf_d.ValoreDouble

                'descrizione dlavoro
            ElseIf inf_d.Nome = "dg_impresa" Then
                dg_impresa = inf_d.Valore
            ElseIf inf_d.Nome = "dg_commit" Then
                dg_commit = inf_d.Valore
            ElseIf inf_d.Nome = "dg_locsito" Then
                dg_locsito = inf_d.Valore
            ElseIf inf_d.Nome = "dg_dataril" Then
                ' dg_dataril is the only key in the file that is read with ValoreDate.
                dg_dataril = inf_d.ValoreDate
            ElseIf inf_d.Nome = "dg_caratt" Then
                dg_caratt = inf_d.Valore
            ElseIf inf_d.Nome = "dg_oper" Then
                dg_oper = inf_d.Valore
            ElseIf inf_d.Nome = "dg_filogo" Then
                dg_filogo = inf_d.Valore

                'dati classificazione nella sezione note
            ElseIf inf_d.Nome = "note_class_eseg" Then
                note_class_eseg = inf_d.Valore

                'Stabilita' nei cunei	
            ElseIf inf_d.Nome = "stc_metodo" Then
                stc_metodo = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "stc_fs_compl_1_ok" Then
                ' Each stc_fs_compl flag is restored on its own, and none of them depends on
                ' stc_metodo being read first.
                stc_fs_compl_1_ok = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "stc_fs_compl_2_ok" Then
                stc_fs_compl_2_ok = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "stc_fs_compl_3_ok" Then
                stc_fs_compl_3_ok = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "stc_fs_compl_4_ok" Then
                stc_fs_compl_4_ok = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "stc_fs_compl_5_ok" Then
                stc_fs_compl_5_ok = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "stc_fs_compl_5_ok_AG" Then
                stc_fs_compl_5_ok_AG = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "stc_fs_compl_5_ok_AG_prc" Then
                stc_fs_compl_5_ok_AG_prc = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_fs_compl_5_ok_AP" Then
                stc_fs_compl_5_ok_AP = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "stc_fs_compl_5_ok_AP_prc" Then
                stc_fs_compl_5_ok_AP_prc = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_fs_compl_5_ok_FO" Then
                stc_fs_compl_5_ok_FO = inf_d.ValoreBoolean

            ElseIf inf_d.Nome = "stc_phi" Then
                ' The joint orientations below are scalars, and each joint's color comes back
                ' through Color.FromArgb.
                stc_phi = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_j1_dip" Then
                stc_j1_dip = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_j1_dipdir" Then
                stc_j1_dipdir = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_j1_colore" Then
                ' ValoreInteger pairs with the ToArgb integer written in FileSalva. Reading this
                ' key with any other accessor would not rebuild the same color.
                stc_j1_colore = Color.FromArgb(inf_d.ValoreInteger)

            ElseIf inf_d.Nome = "stc_j2_dip" Then
                stc_j2_dip = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_j2_dipdir" Then
                stc_j2_dipdir = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_j2_colore" Then
                ' Same pairing as for j1: ValoreInteger gives the ARGB integer written by ToArgb.
                stc_j2_colore = Color.FromArgb(inf_d.ValoreInteger)

            ElseIf inf_d.Nome = "stc_jfr_dip" Then
                stc_jfr_dip = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_jfr_dipdir" Then
                stc_jfr_dipdir = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_jfr_colore" Then
                stc_jfr_colore = Color.FromArgb(inf_d.ValoreInteger)


            ElseIf inf_d.Nome = "stc_js_dip" Then
                stc_js_dip = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_js_dipdir" Then
                stc_js_dipdir = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_js_colore" Then
                stc_js_colore = Color.FromArgb(inf_d.ValoreInteger)


            ElseIf inf_d.Nome = "stc_jg_dip" Then
                ' "stc_jg_*" is the stored name of the stc_jtr_* variables; it must match the keys
                ' written in FileSalva.
                stc_jtr_dip = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_jtr_presente" Then
                ' stc_jtr_presente keeps its own stc_jtr_ name, unlike the three stc_jg_ keys of
                ' the same joint.
                stc_jtr_presente = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "stc_jg_dipdir" Then
                stc_jtr_dipdir = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_jg_colore" Then
                stc_jtr_colore = Color.FromArgb(inf_d.ValoreInteger)

            ElseIf inf_d.Nome = "stc_D" Then
                stc_D = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_H" Then
                stc_H = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_fs_sempl" Then
                stc_fs_sempl = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_j1_phi" Then
                stc_j1_phi = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_j2_phi" Then
                stc_j2_phi = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_j1_coe" Then
                stc_j1_coe = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_j2_coe" Then
                stc_j2_coe = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_gr" Then
                stc_gr = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_gw" Then
                stc_gw = inf_d.ValoreDouble

                'Stereogramma delle faglie	
            ElseIf inf_d.Nome = "stc_foe_num" Then
                ' stc_foe_num is restored separately from the six foe arrays, which are filled by
                ' Indice(0).
                stc_foe_num = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "stc_foe_dip" Then
                stc_foe_dip(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_foe_dipdir" Then
                stc_foe_dipdir(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_foe_int" Then
                stc_foe_int(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_foe_x" Then
                stc_foe_x(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_foe_y" Then
                stc_foe_y(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_foe_dentro" Then
                stc_foe_dentro(inf_d.Indice(0)) = inf_d.ValoreBoolean

                'Stereogramma delle fratture	
            ElseIf inf_d.Nome = "stc_tir_num" Then
                ' stc_tir_num works like stc_foe_num, and its eight arrays are filled by index.
                stc_tir_num = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "stc_tir_dip" Then
                stc_tir_dip(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_tir_dipdir" Then
                stc_tir_dipdir(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_tir_int" Then
                stc_tir_int(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_tir_res" Then
                stc_tir_res(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_tir_aop" Then
                stc_tir_aop(inf_d.Indice(0)) = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "stc_tir_x" Then
                stc_tir_x(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_tir_y" Then
                stc_tir_y(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "stc_tir_dentro" Then
                stc_tir_dentro(inf_d.Indice(0)) = inf_d.ValoreBoolean

                'CATASTO MATERIALI
                'macro catasto materiali
            ElseIf inf_d.Nome = "cm_usato" Then
                ' cm_usato is a single Boolean for the whole materials section.
                cm_usato = inf_d.ValoreBoolean

                'dati di sezione
            ElseIf inf_d.Nome = "cm_vrs_VertNum" Then
                ' The vertex count and the four vertex arrays arrive as separate records, and each
                ' array is filled by Indice(0).
                cm_vrs_VertNum = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "cm_vrs_VertX" Then
                cm_vrs_VertX(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_vrs_VertZ" Then
                cm_vrs_VertZ(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_vrs_PunTer" Then
                cm_vrs_PunTer(inf_d.Indice(0)) = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "cm_vrs_PunFor" Then
                cm_vrs_PunFor(inf_d.Indice(0)) = inf_d.ValoreInteger

                'terreni
            ElseIf inf_d.Nome = "cm_ter_Num" Then
                cm_ter_Num = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "cm_ter_desc" Then
                cm_ter_desc(inf_d.Indice(0)) = inf_d.Valore
            ElseIf inf_d.Nome = "cm_ter_colr" Then
                ' Color.FromArgb(-65536) gives back opaque red, matching the ToArgb example in
                ' FileSalva.
                cm_ter_colr(inf_d.Indice(0)) = Color.FromArgb(inf_d.ValoreInteger)
            ElseIf inf_d.Nome = "cm_ter_Rt" Then
                cm_ter_Rt(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_ter_Rt_Sdev" Then
                cm_ter_Rt_Sdev(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_ter_Rn" Then
                cm_ter_Rn(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_ter_Rn_Sdev" Then
                cm_ter_Rn_Sdev(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_ter_De" Then
                cm_ter_De(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_ter_De_Sdev" Then
                cm_ter_De_Sdev(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_ter_Mu" Then
                cm_ter_Mu(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_ter_Mu_Sdev" Then
                cm_ter_Mu_Sdev(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_ter_Sr" Then
                cm_ter_Sr(inf_d.Indice(0)) = inf_d.ValoreDouble

                'forze
            ElseIf inf_d.Nome = "cm_for_nro" Then
                ' The force count and the force arrays are independent records, as with terrains.
                cm_for_nro = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "cm_for_desc" Then
                cm_for_desc(inf_d.Indice(0)) = inf_d.Valore
            ElseIf inf_d.Nome = "cm_for_colr" Then
                cm_for_colr(inf_d.Indice(0)) = Color.FromArgb(inf_d.ValoreInteger)
            ElseIf inf_d.Nome = "cm_for_hz" Then
                cm_for_hz(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_for_hz_sdev" Then
                cm_for_hz_sdev(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_for_mx" Then
                cm_for_mx(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_for_mx_sdev" Then
                cm_for_mx_sdev(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_for_my" Then
                cm_for_my(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_for_my_sdev" Then
                cm_for_my_sdev(inf_d.Indice(0)) = inf_d.ValoreDouble

                'come la versione <1.6.6
            ElseIf inf_d.Nome = "cm_mas_tipo" Then
                ' Old single-zone keys go only into the locals. They reach the zone arrays after
                ' the loop, and only if mas_tipo ends at zero or above.
                mas_tipo = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "cm_mas_X0" Then
                ' Each legacy coordinate is kept in its local until the file is fully read.
                mas_X0 = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_mas_Z0" Then
                mas_Z0 = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_mas_X1" Then
                mas_X1 = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_mas_Z1" Then
                mas_Z1 = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_mas_di_peso" Then
                ' The diameter must be assigned before the division below, because the volume is
                ' computed from it. Zeroing the deviation keeps every converted block at exactly
                ' this size.
                mas_di_d = 10
                mas_di_d_Sdev = 0
                ' Old files stored a total weight instead of a unit weight. Dividing by the volume
                ' of a sphere of diameter mas_di_d turns it into a unit weight. With d = 10 the
                ' volume is 4·π·5³/3 ≈ 523.6, so a stored weight of 2618 gives pv ≈ 5.0. The
                ' division uses the fixed 10 set just above. A cm_mas_di_d key read later changes
                ' the diameter but does not recompute this pv.
                mas_di_pv = inf_d.ValoreDouble / (4 * Math.PI * (0.5 * mas_di_d) ^ 3 / 3)
            ElseIf inf_d.Nome = "cm_mas_di_pv" Then
                ' If a file holds both cm_mas_di_peso and cm_mas_di_pv, whichever comes later in
                ' the file sets mas_di_pv.
                mas_di_pv = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_mas_di_d" Then
                ' If cm_mas_di_d is read before cm_mas_di_peso, the peso branch then overwrites it
                ' with 10. Only a cm_mas_di_d key that comes after peso keeps its own diameter.
                mas_di_d = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_mas_di_d_Sdev" Then
                ' A later cm_mas_di_peso key resets this deviation to 0, whatever value was read
                ' here.
                mas_di_d_Sdev = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_mas_di_num" Then
                ' Read as an Integer. If the key is missing, the local stays 0 and zone 0 gets 0
                ' for this field.
                mas_di_num = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "cm_mas_di_velH" Then
                mas_di_velH = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_mas_di_velH_Sdev" Then
                mas_di_velH_Sdev = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_mas_di_velV" Then
                mas_di_velV = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_mas_di_velV_Sdev" Then
                mas_di_velV_Sdev = inf_d.ValoreDouble

                'dati di zona
            ElseIf inf_d.Nome = "cm_zd_nro" Then
                ' In a file that also holds cm_mas_tipo, the count read here is replaced by 1
                ' after the loop.
                cm_zd_nro = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "cm_zd_desc" Then
                ' Zone records are placed by Indice(0), so zone i's description, type, corners and
                ' colors line up across the arrays.
                cm_zd_desc(inf_d.Indice(0)) = inf_d.Valore
            ElseIf inf_d.Nome = "cm_zd_tipo" Then
                cm_zd_tipo(inf_d.Indice(0)) = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "cm_zd_X0" Then
                cm_zd_X0(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_zd_Z0" Then
                cm_zd_Z0(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_zd_X1" Then
                cm_zd_X1(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_zd_Z1" Then
                cm_zd_Z1(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_zd_col0" Then
                cm_zd_col0(inf_d.Indice(0)) = Color.FromArgb(inf_d.ValoreInteger)
            ElseIf inf_d.Nome = "cm_zd_col1" Then
                cm_zd_col1(inf_d.Indice(0)) = Color.FromArgb(inf_d.ValoreInteger)

                'dati delle discontinuita'
            ElseIf inf_d.Nome = "cm_zd_di_pv" Then
                ' The discontinuity fields of each zone use the same index as the zone geometry
                ' written in the same FileSalva loop.
                cm_zd_di_pv(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_zd_di_d" Then
                cm_zd_di_d(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_zd_di_d_Sdev" Then
                cm_zd_di_d_Sdev(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_zd_di_num" Then
                cm_zd_di_num(inf_d.Indice(0)) = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "cm_zd_di_velH" Then
                cm_zd_di_velH(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_zd_di_velH_Sdev" Then
                cm_zd_di_velH_Sdev(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_zd_di_velV" Then
                cm_zd_di_velV(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_zd_di_velV_Sdev" Then
                cm_zd_di_velV_Sdev(inf_d.Indice(0)) = inf_d.ValoreDouble

                'dati barre
            ElseIf inf_d.Nome = "cm_bar_num" Then
                ' cm_bar_num gives the number of bars. The bar arrays are filled by Indice(0)
                ' independently of it.
                cm_bar_num = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "cm_bar_X0" Then
                cm_bar_X0(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_Z0" Then
                cm_bar_Z0(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_X1" Then
                cm_bar_X1(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_Z1" Then
                cm_bar_Z1(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_desc" Then
                cm_bar_desc(inf_d.Indice(0)) = inf_d.Valore
            ElseIf inf_d.Nome = "cm_bar_cat_Sel" Then
                cm_bar_cat_Sel(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_cat_Mel" Then
                cm_bar_cat_Mel(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_pzs" Then
                cm_bar_pzs(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_cs0" Then
                cm_bar_cs0(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_cs1" Then
                cm_bar_cs1(inf_d.Indice(0)) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_veri" Then
                cm_bar_veri(inf_d.Indice(0)) = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "cm_bar_ifs" Then
                cm_bar_ifs(inf_d.Indice(0)) = inf_d.ValoreInteger

                'parametri globali delle barre
            ElseIf inf_d.Nome = "cm_bar_tipo" Then
                ' The global bar parameters are scalars, read once and not indexed.
                cm_bar_tipo = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "cm_bar_Rn" Then
                cm_bar_Rn = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_Rt" Then
                cm_bar_Rt = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_De" Then
                cm_bar_De = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_Rn_Sdv" Then
                cm_bar_Rn_Sdv = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_Rt_Sdv" Then
                cm_bar_Rt_Sdv = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_De_Sdv" Then
                cm_bar_De_Sdv = inf_d.ValoreDouble

                'parametri fisici per barre di ancoraggio
            ElseIf inf_d.Nome = "cm_bar_fsb_nro" Then
                ' Replaces the default of 1 set before the loop. Files that lack this key keep
                ' that default.
                cm_bar_fsb_nro = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "cm_bar_fsb_desc" Then
                ' cm_bar_fsb_desc has no legacy counterpart, so a set filled from old keys keeps
                ' the description left by the reset.
                cm_bar_fsb_desc(inf_d.Indice(0)) = inf_d.Valore
                'compatibilita con le versioni precedenti 	
            ElseIf inf_d.Nome = "cm_bar_fs_grt" Then
                ' Legacy unindexed key. Older files held a single set of anchor-bar physical
                ' parameters, so its value goes to set 0. The cm_bar_fs_* keys below follow the
                ' same rule. If a file holds both this key and cm_bar_fsb_dp for index 0, the one
                ' that comes later in the file wins.
                cm_bar_fsb_dp(0) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_fsb_dp" Then
                cm_bar_fsb_dp(inf_d.Indice(0)) = inf_d.ValoreDouble
                'compatibilita con le versioni precedenti 	
            ElseIf inf_d.Nome = "cm_bar_fs_gdb" Then
                ' cm_bar_fs_gdb fills rb of set 0, following the same rule as cm_bar_fs_grt.
                ' Example: an old file with only cm_bar_fs_* keys ends with cm_bar_fsb_nro = 1
                ' from the default and its eight values in set 0.
                cm_bar_fsb_rb(0) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_fsb_rb" Then
                cm_bar_fsb_rb(inf_d.Indice(0)) = inf_d.ValoreDouble
                'compatibilita con le versioni precedenti 	
            ElseIf inf_d.Nome = "cm_bar_fs_gvb" Then
                cm_bar_fsb_vo(0) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_fsb_vo" Then
                cm_bar_fsb_vo(inf_d.Indice(0)) = inf_d.ValoreDouble
                'compatibilita con le versioni precedenti 	
            ElseIf inf_d.Nome = "cm_bar_fs_gpb" Then
                cm_bar_fsb_ga(0) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_fsb_ga" Then
                cm_bar_fsb_ga(inf_d.Indice(0)) = inf_d.ValoreDouble

                'compatibilita con le versioni precedenti 	
            ElseIf inf_d.Nome = "cm_bar_fs_gmo" Then
                cm_bar_fsb_tr(0) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_fsb_tr" Then
                cm_bar_fsb_tr(inf_d.Indice(0)) = inf_d.ValoreDouble
                'compatibilita con le versioni precedenti 	
            ElseIf inf_d.Nome = "cm_bar_fs_gei" Then
                cm_bar_fsb_r(0) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_fsb_r" Then
                cm_bar_fsb_r(inf_d.Indice(0)) = inf_d.ValoreDouble
                'compatibilita con le versioni precedenti 	
            ElseIf inf_d.Nome = "cm_bar_fs_gba" Then
                cm_bar_fsb_h(0) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_fsb_h" Then
                cm_bar_fsb_h(inf_d.Indice(0)) = inf_d.ValoreDouble
                'compatibilita con le versioni precedenti 	
            ElseIf inf_d.Nome = "cm_bar_fs_gbr" Then
                cm_bar_fsb_e(0) = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_bar_fsb_e" Then
                cm_bar_fsb_e(inf_d.Indice(0)) = inf_d.ValoreDouble

                'parametri opzionali
            ElseIf inf_d.Nome = "cm_cas_fis" Then
                ' cm_cas_fis and cm_cas_sem are restored as a Boolean and an Integer.
                cm_cas_fis = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "cm_cas_sem" Then
                cm_cas_sem = inf_d.ValoreInteger

            ElseIf inf_d.Nome = "cm_opz_sezineve" Then
                ' Replaces the True default set before the loop. Files that lack this key keep
                ' that default.
                cm_opz_sezineve = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "cm_opz_sezdxmax" Then
                ' Replaces the default of 100 set before the loop.
                cm_opz_sezdxmax = inf_d.ValoreDouble

            ElseIf inf_d.Nome = "cm_opz_scarto" Then
                ' cm_opz_scarto comes back as an Integer.
                cm_opz_scarto = inf_d.ValoreInteger

            ElseIf inf_d.Nome = "cm_opz_scivse_tem" Then
                cm_opz_scivse_tem = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_opz_scivse_dis" Then
                cm_opz_scivse_dis = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_opz_scivse_vel" Then
                cm_opz_scivse_vel = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_opz_risStop" Then
                cm_opz_risStop = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "cm_opz_risStop_vel" Then
                cm_opz_risStop_vel = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_opz_risStop_en" Then
                cm_opz_risStop_en = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_opz_modri" Then
                cm_opz_modri = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "cm_opz_scrn_v" Then
                cm_opz_scrn_v = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "cm_opz_scrn_kv" Then
                cm_opz_scrn_kv = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_opz_scrn_m" Then
                cm_opz_scrn_m = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "cm_opz_scrn_km" Then
                cm_opz_scrn_km = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_opz_crsp_cfF" Then
                cm_opz_crsp_cfF = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_opz_crsp_cSF" Then
                cm_opz_crsp_cSF = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_opz_crsp_cVn" Then
                cm_opz_crsp_cVn = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "cm_opz_modrs" Then
                cm_opz_modrs = inf_d.ValoreInteger
            ElseIf inf_d.Nome = "cm_opz_modrs0_sr" Then
                cm_opz_modrs0_sr = inf_d.ValoreBoolean

                'STABILITà A SCIVOLAMENTO
                'parametri generali
            ElseIf inf_d.Nome = "st2d_inc_fr" Then
                st2d_inc_fr = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st2d_SI" Then
                ' The st2d keys are matched in a different order from the one FileSalva writes
                ' them in. This has no effect, since matching is by name.
                st2d_SI = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "st2d_inc_psup" Then
                st2d_inc_psup = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st2d_inc_psci" Then
                st2d_inc_psci = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st2d_H" Then
                st2d_H = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st2d_Z" Then
                st2d_Z = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st2d_Zw" Then
                st2d_Zw = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st2d_c" Then
                st2d_c = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st2d_phi" Then
                st2d_phi = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st2d_gamma" Then
                st2d_gamma = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st2d_f" Then
                st2d_f = inf_d.ValoreBoolean
            ElseIf inf_d.Nome = "st2d_f_inc" Then
                st2d_f_inc = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st2d_f_int" Then
                st2d_f_int = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st2d_fs" Then
                st2d_fs = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st2d_fs_ssm_kvGiu" Then
                st2d_fs_ssm_kvGiu = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st2d_fs_ssm_kvSu" Then
                st2d_fs_ssm_kvSu = inf_d.ValoreDouble
                'Coefficienti di partecipazione
            ElseIf inf_d.Nome = "st2d_coeff_c" Then
                ' The st2d participation coefficients and the st3d partial coefficients below use
                ' parallel names, and each is restored by its own branch.
                st2d_coeff_c = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st2d_coeff_phi" Then
                st2d_coeff_phi = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st2d_coeff_gamma" Then
                st2d_coeff_gamma = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st2d_coeff_gammaW" Then
                st2d_coeff_gammaW = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st2d_coeff_forza" Then
                st2d_coeff_forza = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st2d_coeff_fsmin" Then
                st2d_coeff_fsmin = inf_d.ValoreDouble
                'coeff parziali dei materiali
            ElseIf inf_d.Nome = "st3d_coeff_c" Then
                st3d_coeff_c = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st3d_coeff_phi" Then
                st3d_coeff_phi = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st3d_coeff_gamma" Then
                st3d_coeff_gamma = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st3d_coeff_gammaW" Then
                st3d_coeff_gammaW = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st3d_coeff_forza" Then
                st3d_coeff_forza = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "st3d_coeff_fsmin" Then
                st3d_coeff_fsmin = inf_d.ValoreDouble


                'stabilita di pendio
            ElseIf inf_d.Nome = "SSM1_Si" Then
                ' SSM1_Si is the Boolean switch of the slope-stability settings.
                SSM1_Si = inf_d.ValoreBoolean

            ElseIf inf_d.Nome = "SSM1_CatTopo" Then
                ' CType to an enum does not check the range, so an integer with no matching member
                ' is kept as it is.
                SSM1_CatTopo = CType(inf_d.ValoreInteger, Sisma_CatTopo)
            ElseIf inf_d.Nome = "SSM1_CatSott" Then
                ' The same unchecked cast applies to Sisma_CatSott.
                SSM1_CatSott = CType(inf_d.ValoreInteger, Sisma_CatSott)

            ElseIf inf_d.Nome = "SSM1_Fo" Then
                ' SSM1_Fo and SSM1_ag come back as Doubles, matching the values written in
                ' FileSalva.
                SSM1_Fo = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "SSM1_ag" Then
                SSM1_ag = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "SSm1_kh" Then
                ' These branches use the SSm1 spelling for kh and kv, the same spelling FileSalva
                ' writes.
                SSm1_kh = inf_d.ValoreDouble
            ElseIf inf_d.Nome = "SSm1_kv" Then
                SSm1_kv = inf_d.ValoreDouble

                'FINE SALVATAGGIO
            End If

        Loop

        ' Reading is closed before the format upgrade below. The upgrade works only on values
        ' already held in memory.
        AppApriFile.TerminaLettura()

        'se necessario, aggiorna il formato del dato
        If mas_tipo >= 0 Then

            'CATASTO MATERIALI
            'dati di zona
            cm_zd_nro = 1
            ' Runs only for files that hold the old single-zone keys. The zone count is forced to
            ' 1 and zone 0 is filled from the legacy locals. This happens after the loop, so it
            ' replaces any cm_zd_* values for zone 0 read from the same file. A legacy key missing
            ' from the file leaves its local at 0, so that field of zone 0 becomes 0.
            cm_zd_desc(0) = "Zona 1"
            ' cm_zd_tipo(0) receives mas_tipo, which is zero or more inside this block. For
            ' example, cm_mas_tipo = 2 gives zone 0 the type 2 and sets cm_zd_nro to 1.
            cm_zd_tipo(0) = mas_tipo
            ' Example: legacy keys cm_mas_X0 = 0, cm_mas_Z0 = 0, cm_mas_X1 = 50 and cm_mas_Z1 = 20
            ' give zone 0 the corners (0, 0) and (50, 20).
            cm_zd_X0(0) = mas_X0
            cm_zd_Z0(0) = mas_Z0
            cm_zd_X1(0) = mas_X1
            cm_zd_Z1(0) = mas_Z1

            'dati della discontinuita'
            cm_zd_di_pv(0) = mas_di_pv
            ' Example: a file with cm_mas_di_peso = 2618 and no cm_mas_di_d gives zone 0 a
            ' diameter of 10, a deviation of 0 and pv ≈ 5.0. A file with only cm_mas_di_pv and no
            ' diameter key gives zone 0 a diameter of 0.
            cm_zd_di_d(0) = mas_di_d
            cm_zd_di_d_Sdev(0) = mas_di_d_Sdev
            ' mas_di_num was read with ValoreInteger and goes into the integer array cm_zd_di_num.
            cm_zd_di_num(0) = mas_di_num
            cm_zd_di_velH(0) = mas_di_velH
            cm_zd_di_velH_Sdev(0) = mas_di_velH_Sdev
            cm_zd_di_velV(0) = mas_di_velV
            cm_zd_di_velV_Sdev(0) = mas_di_velV_Sdev

        End If

    End Sub

End Module
