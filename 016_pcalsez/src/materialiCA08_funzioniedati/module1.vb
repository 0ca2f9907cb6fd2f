' Holds the concrete and reinforcing-steel data of a materiali08_dati object, with constants, a
' field-by-field copy, reading and writing of key/value text files, and conversions between class
' indices, class names and Rck. Saving runs m84_SalvaFile then m84_SalvaDati, which writes one
' keyed record per field through SalvaDatoFile. Loading runs m84_LeggiFile, which sends each line
' to m84_LeggiDati to be matched against the same keys. m84_leggiMaterialiBase reads a different
' key set and turns names into indices. Class indices 0-16 are shared by m85_IndiceClasse_,
' m85_NomCla_, m85_rck_ and m85_ordineResistenza, so a change to the class list has to be made in
' all of them.
Option Explicit On
Imports p_calsez.VarBan
Namespace materialiCA08_funzioniedati
Public Module module1
    ''' <summary>
    ''' Tolerance for the Rck comparison in m85_punclaDaRck_, so a value short of a class strength
    ''' only by rounding still reaches that class.
    ''' </summary>
    Const NULLOLOC_generico As Double = 0.000001

    Const TITOLOLOC As String = "materialiCA08_funzioniedati"
    '---------------------------------------------------
    'Vedi articolo 4.3.2 NTC:
    ' fessure molto aperte: w=0.4mm
    Public Const m81_fessura_w1 As Double = 0.2
    Public Const m81_fessura_w2 As Double = 0.3
    Public Const m81_fessura_w3 As Double = 0.4
    ' moltiplicatore per la condizione di fessura aperta : es  w1mltiploFessuraAperta=w1*pr01.m81_fessura_MoltWm
    Public Const m81_fessura_MoltWm As Double = 1.7
    '-------------------------------------------------------------------------------
    ' classi calcestruzzo spalmate su AR320
    Public Const m81_NROCLA% = 17 
    ''' <summary>
    ''' Value that m85_rck_ returns for class 0. m85_punclaDaRck_ never compares against it because
    ''' its scan starts at position 1.
    ''' </summary>
    Public Const m81_MOLEPS As Double = 10 ^ 2 ' ≡ (1e-6)*(1e8)

    ''' <summary>
    ''' Copies the listed material fields of dt1 onto dt2, including elements 0-2 of m81_AccK, so
    ''' both arrays need at least three elements. Any member not listed here keeps dt2's own value.
    ''' </summary>
    Public Sub m84_copiaDataBase(ByVal dt1 As materiali08_dati, ByVal dt2 As materiali08_dati)

        dt2.m81_ambiente = dt1.m81_ambiente
        dt2.m81_alfa = dt1.m81_alfa
        dt2.m81_puncla = dt1.m81_puncla
        dt2.m81_ClAgammaC = dt1.m81_ClAgammaC
        dt2.m81_ClADes = dt1.m81_ClADes
        dt2.m81_ClAfck = dt1.m81_ClAfck
        dt2.m81_ClAec2 = dt1.m81_ClAec2
        dt2.m81_ClAecu = dt1.m81_ClAecu
        dt2.m81_alfacc = dt1.m81_alfacc
        dt2.m81_cmin = dt1.m81_cmin
        dt2.m81_TipAcc = dt1.m81_TipAcc
        dt2.m81_AcAgammaS = dt1.m81_AcAgammaS
        dt2.m81_AcADes = dt1.m81_AcADes
        dt2.m81_AcAfyk = dt1.m81_AcAfyk
        dt2.m81_AcAEs = dt1.m81_AcAEs
        dt2.m81_AcAEuk = dt1.m81_AcAEuk
        dt2.m81_AcAgammaS = dt1.m81_AcAgammaS
        dt2.m81_AcAomog = dt1.m81_AcAomog
        dt2.m81_AcASammTA = dt1.m81_AcASammTA
        For i% = 0 To 2
            dt2.m81_AccK(i) = dt1.m81_AccK(i)
        Next i

    End Sub
    ''' <summary>
    ''' Fills dt1 from a text file in the base-material key set, one line at a time. Each line is
    ''' tried against the keys in turn and the first match wins. Class and steel type arrive as
    ''' names and are turned into indices. Numbers go through Val, so a non-numeric value becomes 0.
    ''' An exception while opening or reading sets ritorno to 0, and fields already assigned keep
    ''' their new values.
    ''' </summary>
    Public Sub m84_leggiMaterialiBase(ByVal dt1 As materiali08_dati, ByVal nomfil$, Optional ByRef ritorno% = vbOK)

        ' legge gli stessi dati che mette in c_cls e c_acc della normativa vecchia!!!

        Dim v1() As Integer = {0, 0}
        Dim riga$ = ""
        Dim nomLoc$ = ""
        ritorno = vbOK
        Try
            Using pf As New IO.StreamReader(nomfil)
                ' riga starts as an empty string so the loop is entered. ReadLine returns Nothing
                ' at end of file; that Nothing still goes through the key tests once before the
                ' loop stops.
                While Not riga Is Nothing
                    riga = pf.ReadLine
                    If recordfiledati(riga, "CLS_Classe", nomLoc, v1) = vbOK Then
                        ' An unrecognised class name gives m81_NROCLA.
                        dt1.m81_puncla = m85_IndiceClasse_(nomLoc)
                    ElseIf recordfiledati(riga, "CLS_Coefficiente_GammaC", nomLoc, v1) = vbOK Then
                        dt1.m81_ClAgammaC = Val(nomLoc)
                    ElseIf recordfiledati(riga, "ALTRA_CLS_Descrizione_classe", nomLoc, v1) = vbOK Then
                        dt1.m81_ClADes = nomLoc
                    ElseIf recordfiledati(riga, "ALTRA_CLS_fck", nomLoc, v1) = vbOK Then
                        dt1.m81_ClAfck = Val(nomLoc)
                    ElseIf recordfiledati(riga, "ALTRA_CLS_Deformazione_Ec2", nomLoc, v1) = vbOK Then
                        dt1.m81_ClAec2 = Val(nomLoc)
                    ElseIf recordfiledati(riga, "ALTRA_CLS_Deformazione_Ecu", nomLoc, v1) = vbOK Then
                        dt1.m81_ClAecu = Val(nomLoc)

                        '' ACCIAIO 
                    ElseIf recordfiledati(riga, "ACC_CA_Tipo", nomLoc, v1) = vbOK Then
                        ' Any name other than B450A or B450C gives 2.
                        dt1.m81_TipAcc = m85_IndiceTipoAcciaio_(nomLoc)
                    ElseIf recordfiledati(riga, "ACC_CA_Coefficiente_GammaS", nomLoc, v1) = vbOK Then
                        dt1.m81_AcAgammaS = Val(nomLoc)
                    ElseIf recordfiledati(riga, "ACC_CA_Rapporto_k_B450A", nomLoc, v1) = vbOK Then
                        ' m81_AccK is indexed by steel type: 0 for B450A, 1 for B450C, and 2 for
                        ' the other steel read further down.
                        dt1.m81_AccK(0) = Val(nomLoc)
                    ElseIf recordfiledati(riga, "ACC_CA_Rapporto_k_B450C", nomLoc, v1) = vbOK Then
                        dt1.m81_AccK(1) = Val(nomLoc)

                    ElseIf recordfiledati(riga, "ALTRO_ACC_CA_Descrizione", nomLoc, v1) = vbOK Then
                        dt1.m81_AcADes = nomLoc
                    ElseIf recordfiledati(riga, "ALTRO_ACC_CA_fyk", nomLoc, v1) = vbOK Then
                        dt1.m81_AcAfyk = Val(nomLoc)
                    ElseIf recordfiledati(riga, "ALTRO_ACC_CA_Deformazione_Euk", nomLoc, v1) = vbOK Then
                        dt1.m81_AcAEuk = Val(nomLoc)


                    ElseIf recordfiledati(riga, "ALTRO_ACC_CA_ModuloDiElasticita_E", nomLoc, v1) = vbOK Then
                        dt1.m81_AcAEs = Val(nomLoc)
                    ElseIf recordfiledati(riga, "ALTRO_ACC_CA_TensioneAmmissibile", nomLoc, v1) = vbOK Then
                        dt1.m81_AcASammTA = Val(nomLoc)
                    ElseIf recordfiledati(riga, "ALTRO_ACC_CA_k", nomLoc, v1) = vbOK Then
                        dt1.m81_AccK(2) = Val(nomLoc)
                        '' FINE ACCIAIO   
                    End If

                End While
            End Using
        Catch ex As Exception
            ritorno = 0
        End Try


    End Sub
    ''' <summary>
    ''' Overwrites nomfil (append is False), writes primaRiga as the first line and then every field
    ''' via m84_SalvaDati. The error handler covers only the opening of the file. After On Error
    ''' GoTo 0, an error while writing goes to the caller and does not set ritorno.
    ''' </summary>
    Public Sub m84_SalvaFile( _
                        dt1 As materiali08_dati, _
                        ByVal nomfil$, _
                        primaRiga$, _
                      Optional ByRef ritorno% = vbOK)
        ritorno = vbOK
        On Error GoTo fine
        ritorno = vbOK
        Dim pf As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(nomfil, False)
        On Error GoTo 0
        pf.WriteLine(primaRiga)
        m84_SalvaDati(dt1, pf)
        pf.Close()
        Exit Sub
' Reached only when opening fails, so pf is normally still Nothing here. ritorno becomes 0 and the
' user sees an error box naming the file.
fine:
        ritorno = 0
        If pf IsNot Nothing Then pf.Close()
        On Error GoTo 0
        MsgBox("File " & nomfil, MsgBoxStyle.Critical, "ERRORE DI SCRITTURA!")
    End Sub
    ''' <summary>
    ''' Writes one record per field through SalvaDatoFile in a fixed order. The keys are the ones
    ''' m84_LeggiDati tests, so renaming a key here needs the same change there. The class is
    ''' written as its name, not its index, and is read back through m85_IndiceClasse_. For example,
    ''' index 17 is written as "Altra" and read back as 17.
    ''' </summary>
    Public Sub m84_SalvaDati(ByVal dt1 As materiali08_dati, ByVal pf1 As IO.StreamWriter)
        SalvaDatoFile(pf1, dt1.m81_ambiente, "CondizioniAmbientali", "")
        SalvaDatoFile(pf1, dt1.m81_alfa, "Alfa_Termico", "")
        SalvaDatoFile(pf1, m85_NomCla_(dt1.m81_puncla), "CLS_nomcla", "")
        SalvaDatoFile(pf1, dt1.m81_ClAgammaC, "CLS_Coefficiente_GammaC", "")
        SalvaDatoFile(pf1, dt1.m81_ClADes, "ALTRA_CLS_Descrizione_classe", "")
        SalvaDatoFile(pf1, dt1.m81_ClAfck, "ALTRA_CLS_fck", "")
        SalvaDatoFile(pf1, dt1.m81_ClAec2, "ALTRA_CLS_Deformazione_Ec2", "")
        SalvaDatoFile(pf1, dt1.m81_ClAecu, "ALTRA_CLS_Deformazione_Ecu", "")
        SalvaDatoFile(pf1, dt1.m81_alfacc, "ALTRA_CLS_Alfa_cc", "")
        SalvaDatoFile(pf1, dt1.m81_cmin, "Rapporto_CCmin", "")

        SalvaDatoFile(pf1, dt1.m81_TipAcc, "ACC_CA_Tipo", "")
        SalvaDatoFile(pf1, dt1.m81_AcAgammaS, "ALTRO_ACC_Coefficiente_GammaS", "")
        SalvaDatoFile(pf1, dt1.m81_AcADes, "ALTRO_ACC_Descrizione", "")
        SalvaDatoFile(pf1, dt1.m81_AcAfyk, "ALTRO_ACC_fyk", "")
        SalvaDatoFile(pf1, dt1.m81_AcAEs, "ALTRO_ACC_modulo_Es", "")

        ' The reader matches the shared key "ACC_Kappa" and stores into m81_AccK(v1(0)) as filled
        ' by recordfiledati, so these three records cover elements 0 to 2.
        SalvaDatoFile(pf1, dt1.m81_AccK(0), "ACC_Kappa 0", "")
        SalvaDatoFile(pf1, dt1.m81_AccK(1), "ACC_Kappa 1", "")
        SalvaDatoFile(pf1, dt1.m81_AccK(2), "ACC_Kappa 2", "")

        SalvaDatoFile(pf1, dt1.m81_AcAEuk, "ALTRO_ACC_Euk", "")
        SalvaDatoFile(pf1, dt1.m81_AcAomog, "ALTRO_ACC_CoefOmogen", "")
        SalvaDatoFile(pf1, dt1.m81_AcASammTA, "ALTRO_ACC_SammTA", "")

        ' TEMPORANEO PER CONTROLLI FILE:
        SalvaDatoFile(pf1, dt1.m82_fck_(-1), "RD_CLS_fck", "")
        ' Neither this record nor RD_CLS_fck has a branch in m84_LeggiDati, so reading either one
        ' leaves beccato at 0.
        SalvaDatoFile(pf1, dt1.m82_DesCls_(), "RD_CLS_Descrizione_classe", "")

    End Sub

    ''' <summary>
    ''' Reads nomfil line by line and hands every line to m84_LeggiDati, including the first line
    ''' written by m84_SalvaFile and the final Nothing. beccato is ignored, so unmatched lines are
    ''' skipped without notice. A failure to open or read sets ritorno to 0 and shows no message,
    ''' unlike m84_SalvaFile.
    ''' </summary>
    Public Sub m84_LeggiFile( _
                       dt1 As materiali08_dati, _
                       ByVal nomfil$, _
                     Optional ByRef ritorno% = vbOK)

        Dim riga$ = ""
        ritorno = vbOK
        Try

            Using pf As New IO.StreamReader(nomfil)
                While Not riga Is Nothing
                    riga = pf.ReadLine
                    m84_LeggiDati(dt1, riga)
                End While
            End Using
        Catch ex As Exception
            ritorno = 0
        End Try
    End Sub

    ''' <summary>
    ''' Applies one line to dt1, where the first key that matches decides the field. Each
    ''' recordfiledatAssegna_ call stores the value itself, which is why most branches are empty.
    ''' beccato becomes vbOK when some key matched and 0 otherwise.
    ''' </summary>
    Public Sub m84_LeggiDati( _
                      dt1 As materiali08_dati, _
                      ByVal riga$, _
                      Optional ByRef beccato% = 0)

        Dim nomLoc$ = ""
        Dim pcla As Integer
        Dim v1(0) As Integer

        If (recordfiledatAssegna_(riga, dt1.m81_ambiente,  _
                                  "CondizioniAmbientali" _
                                   ) = vbOK) Then
            ' gia fatto


        ElseIf (recordfiledatAssegna_(riga, dt1.m81_alfa,  _
                                      "Alfa_Termico" _
                                       ) = vbOK) Then
            ' gia fatto


        ElseIf recordfiledati(riga, "CLS_nomcla", nomLoc, v1) = vbOK Then
            ' The class is stored by name; an unrecognised name gives m81_NROCLA.
            dt1.m81_puncla = m85_IndiceClasse_(nomLoc)

        ElseIf recordfiledatAssegna_(riga, dt1.m81_ClAgammaC,  _
                                     "CLS_Coefficiente_GammaC" _
                                      ) = vbOK Then
            ' gia fatto

        ElseIf recordfiledatAssegna_(riga, dt1.m81_ClADes, _
                               "ALTRA_CLS_Descrizione_classe" _
                                ) = vbOK Then
            ' gia fatto

        ElseIf recordfiledatAssegna_(riga, dt1.m81_ClAfck,  _
                                           "ALTRA_CLS_fck" _
                                            ) = vbOK Then
            ' gia fatto

        ElseIf recordfiledatAssegna_(riga, dt1.m81_ClAec2,  _
                                "ALTRA_CLS_Deformazione_Ec2" _
                                 ) = vbOK Then
            ' gia fatto


        ElseIf recordfiledatAssegna_(riga, dt1.m81_ClAecu,  _
                               "ALTRA_CLS_Deformazione_Ecu" _
                                ) = vbOK Then
            ' gia fatto

        ElseIf recordfiledatAssegna_(riga, dt1.m81_alfacc, "ALTRA_CLS_Alfa_cc") = vbOK Then

        ElseIf recordfiledatAssegna_(riga, dt1.m81_cmin, "Rapporto_CCmin") = vbOK Then

            ' ACCIAIO
        ElseIf recordfiledatAssegna_(riga, dt1.m81_TipAcc, "ACC_CA_Tipo") = vbOK Then

        ElseIf recordfiledatAssegna_(riga, dt1.m81_AcAgammaS, "ALTRO_ACC_Coefficiente_GammaS") = vbOK Then

        ElseIf recordfiledatAssegna_(riga, dt1.m81_AcADes, "ALTRO_ACC_Descrizione") = vbOK Then

        ElseIf (recordfiledatAssegna_(riga, dt1.m81_AcAfyk,  _
                                      "ALTRO_ACC_fyk") = vbOK) Then
            ' gia fatto


        ElseIf recordfiledatAssegna_(riga, dt1.m81_AcAEs, "ALTRO_ACC_modulo_Es") = vbOK Then

        ElseIf recordfiledati(riga, "ACC_Kappa", nomLoc, v1) = vbOK Then
            ' v1(0), filled by recordfiledati, picks the element. m84_SalvaDati writes elements
            ' 0-2 under "ACC_Kappa 0" to "ACC_Kappa 2".
            dt1.m81_AccK(v1(0)) = Val(nomLoc)
            ' 'FINE ACCIAIO

        ElseIf recordfiledatAssegna_(riga, dt1.m81_AcAEuk, "ALTRO_ACC_Euk") = vbOK Then

        ElseIf recordfiledatAssegna_(riga, dt1.m81_AcAomog, "ALTRO_ACC_CoefOmogen") = vbOK Then

        ElseIf recordfiledatAssegna_(riga, dt1.m81_AcASammTA, "ALTRO_ACC_SammTA") = vbOK Then

        Else
            ' vecchia compatibilità (molto vecchia):

            If recordfiledatAssegna_(riga, pcla,  _
                                     "CLS_Classe") = vbOK Then
                ' Old files store an integer in the earlier numbering, where C28/35-N08 and
                ' C32/40-N08 follow C25/30. That integer is turned into a name and then into the
                ' current index. For example, old 5 gives "C28/35-N08" and then 15, and old 7
                ' gives "C35/45" and then 6.
                dt1.m81_puncla = m85_IndiceClasse_(m85_NomCl_old_(pcla))
            Else
                ' non lo becco - esco con questo warning:
                beccato = 0
                ' Leaving here skips the assignment of vbOK to beccato below.
                Exit Sub
            End If
        End If

        beccato = vbOK


    End Sub



    ' FUNZIONI DI CONVERSIONE ------------------------------------
    ''' <summary>The classes 0-16 in strength order: 15 and 16 (Rck 350 and 400) lie between 4, 5 and 6.</summary>
    Friend ReadOnly m85_ordineResistenza() As Integer = {0, 1, 2, 3, 4, 15, 5, 16, 6, 7, 8, 9, 10, 11, 12, 13, 14}

    ''' <summary>
    ''' Returns the index of the strongest class whose Rck does not exceed rck, within
    ''' NULLOLOC_generico. If no class lies above rck, the loop ends on position 16 with no exit, so
    ''' any rck of 1050 or more gives 14.
    ''' </summary>
    Public Function m85_punclaDaRck_(ByVal rck#) As Integer  ' --CLS_COMUN

        Dim ic% = 4   ' metto a  C25/30 se va male
        ' The scan follows strength order, not index order. Indices 15 and 16 (350 and 400) are
        ' placed between 4 (300), 5 (370) and 6 (450).
        For i% = 1 To 16
            ic = m85_ordineResistenza(i)
            ' The test stops at the first class whose strength exceeds rck by more than the
            ' tolerance, and returns the class before it. For example, rck=320 passes 300 (index
            ' 4), fails on 350 (index 15), and gives 4. Any rck below 150 gives 0.
            If rck < m85_rck_(ic) - NULLOLOC_generico Then
                ic = m85_ordineResistenza(i - 1)
                Exit For
            End If
        Next i

        Return ic


    End Function
    ''' <summary>
    ''' Compares nomcla with each listed name. Indices 0-14 follow strength order, and 15 and 16 are
    ''' appended after them. Any other string, empty included, returns m81_NROCLA (17).
    ''' </summary>
    Public Function m85_IndiceClasse_(ByVal nomcla$) As Integer
        ' ricava punta classe
        ' lista classi X-> 0= C8/10 ... 14 = C90/105

        If nomcla = "C8/10" Then Return 0
        If nomcla = "C12/15" Then Return 1
        If nomcla = "C16/20" Then Return 2
        If nomcla = "C20/25" Then Return 3
        If nomcla = "C25/30" Then Return 4
        If nomcla = "C30/37" Then Return 5
        If nomcla = "C35/45" Then Return 6
        If nomcla = "C40/50" Then Return 7
        If nomcla = "C45/55" Then Return 8
        If nomcla = "C50/60" Then Return 9
        If nomcla = "C55/67" Then Return 10
        If nomcla = "C60/75" Then Return 11
        If nomcla = "C70/85" Then Return 12
        If nomcla = "C80/95" Then Return 13
        If nomcla = "C90/105" Then Return 14
        If nomcla = "C28/35-N08" Then Return 15
        If nomcla = "C32/40-N08" Then Return 16
        Return m81_NROCLA  ' non calcolabile

    End Function
    ''' <summary>
    ''' Inverse of m85_NomAcc_ for the two named steels. Every other name, "Altro" included, gives
    ''' 2, the index used for the other steel in m81_AccK.
    ''' </summary>
    Public Function m85_IndiceTipoAcciaio_(ByVal nomacc$) As Integer   ' --cls_com
        If nomacc = "B450A" Then Return 0
        If nomacc = "B450C" Then Return 1
        Return 2    '-non ammesso
    End Function
    ''' <summary>
    ''' Inverse of m85_IndiceClasse_ for indices 0-16; any other index, m81_NROCLA included, gives
    ''' "Altra".
    ''' </summary>
    Public Function m85_NomCla_(ByVal pcla%) As String  ' --Cls_com
        If pcla = 0 Then Return "C8/10"
        If pcla = 1 Then Return "C12/15"
        If pcla = 2 Then Return "C16/20"
        If pcla = 3 Then Return "C20/25"
        If pcla = 4 Then Return "C25/30"
        If pcla = 5 Then Return "C30/37"
        If pcla = 6 Then Return "C35/45"
        If pcla = 7 Then Return "C40/50"
        If pcla = 8 Then Return "C45/55"
        If pcla = 9 Then Return "C50/60"
        If pcla = 10 Then Return "C55/67"
        If pcla = 11 Then Return "C60/75"
        If pcla = 12 Then Return "C70/85"
        If pcla = 13 Then Return "C80/95"
        If pcla = 14 Then Return "C90/105"
        If pcla = 15 Then Return "C28/35-N08"
        If pcla = 16 Then Return "C32/40-N08"
        Return "Altra"
    End Function
    ''' <summary>
    ''' Old numbering, used only for old files in m84_LeggiDati. The two -N08 classes sit at 5 and
    ''' 6, old indices 7-15 map to current 6-14, and old 16 or above gives "Altra".
    ''' </summary>
    Public Function m85_NomCl_old_(ByVal pcla%) As String  ' --Cls_com 
        If pcla = 0 Then Return "C8/10"
        If pcla = 1 Then Return "C12/15"
        If pcla = 2 Then Return "C16/20"
        If pcla = 3 Then Return "C20/25"
        If pcla = 4 Then Return "C25/30"


        If pcla = 5 Then Return "C28/35-N08"
        If pcla = 6 Then Return "C32/40-N08"

        If pcla = 7 Then Return "C35/45"
        If pcla = 8 Then Return "C40/50"
        If pcla = 9 Then Return "C45/55"
        If pcla = 10 Then Return "C50/60"
        If pcla = 11 Then Return "C55/67"
        If pcla = 12 Then Return "C60/75"
        If pcla = 13 Then Return "C70/85"
        If pcla = 14 Then Return "C80/95"
        If pcla = 15 Then Return "C90/105"
        Return "Altra"
    End Function
    ''' <summary>
    ''' Names the steel type; index 2 or any other value gives "Altro".
    ''' </summary>
    Public Function m85_NomAcc_(ByVal pacc%) As String   ' --cls_com
        If pacc = 0 Then Return "B450A"
        If pacc = 1 Then Return "B450C"
        Return "Altro"
    End Function
    ''' <summary>
    ''' Rck of each class index, in the same unit as the rck argument of m85_punclaDaRck_. Class 0
    ''' gives m81_MOLEPS, and any index outside 0-16 gives 0, which m85_punclaDaRck_ never reaches
    ''' because it only looks up indices from m85_ordineResistenza.
    ''' </summary>
    Public Function m85_rck_(ByVal pcla%) As Double


        If pcla = 0 Then Return m81_MOLEPS
        If pcla = 1 Then Return 150.0#
        If pcla = 2 Then Return 200.0#
        If pcla = 3 Then Return 250.0#
        If pcla = 4 Then Return 300.0#


        If pcla = 5 Then Return 370.0#
        If pcla = 6 Then Return 450.0#

        If pcla = 7 Then Return 500.0#
        If pcla = 8 Then Return 550.0#
        If pcla = 9 Then Return 600.0#
        If pcla = 10 Then Return 670.0#
        If pcla = 11 Then Return 750.0#
        If pcla = 12 Then Return 850.0#
        If pcla = 13 Then Return 950.0#
        If pcla = 14 Then Return 1050.0#
        If pcla = 15 Then Return 350.0#   ' RESISTENZE NUOVE
        If pcla = 16 Then Return 400.0#

        Return 0.0#
    End Function
   
End Module
End Namespace
