' Pairs a SuperFond model with its complementary data and moves both along three paths: saving to
' XML through AppMod, reopening from XML, and importing from external structural analysis files.
' The command-line import reads a temporary file in the program folder to get a beam identifier,
' then hands it to ImportaDaPrineraTravata. That method reads the structure, section, orientation,
' load case and displacement files from the work folder and finds the largest soil reaction along
' the beam. It then writes the foundation geometry, soil defaults and a single vertical load into
' the model. Cloning and equality cover both the model and the complementary data.
Option Strict On
Namespace ProGeo


''' <summary>
''' Classe DB: modello e dati complementari di un modello SuperFond
''' </summary>
<Serializable()> _
Public NotInheritable Class DBSuperFond
    Implements ICloneable

    ''' <summary>
    ''' Tag passed to both the XML save and open calls, so saving and reopening use the same name.
    ''' </summary>
    Const s_nome As String = "IS_SuperFond"
    Private m_mod As ModSuperFond           'Dati iniziali 
    ''' <summary>
    ''' Records where the model data came from; ImportaDaPrineraTravata fills it, and it is saved
    ''' and loaded together with m_mod.
    ''' </summary>
    Private m_du As DatiSuperFond

    Public Sub New()
        m_mod = New ModSuperFond
        m_du = New DatiSuperFond
    End Sub
    Public Sub New(ByVal m As ModSuperFond)

        ' Chains to the two-argument constructor with fresh, empty complementary data.
        Me.New(m, New DatiSuperFond)
    End Sub

    Public Sub New(ByVal m As ModSuperFond, ByVal du As DatiSuperFond)
        ' Keeps the given references rather than copies, so changes made through other holders of
        ' m or du are seen here.
        m_mod = m
        m_du = du
    End Sub
    Public Sub New(ByVal db As DBSuperFond)
        ' Clones both parts, so the new instance shares no model or complementary data object with
        ' db; Clone relies on this.
        m_mod = CType(db.m_mod.Clone, ModSuperFond)
        m_du = db.m_du.Clone
    End Sub

    Public Property Modello() As ModSuperFond
        Get
            Return m_mod
        End Get
        Set(ByVal Value As ModSuperFond)
            m_mod = Value
        End Set
    End Property


    Public Property Dati() As DatiSuperFond
        Get
            Return m_du
        End Get
        Set(ByVal value As DatiSuperFond)
            m_du = value
        End Set
    End Property

    ''' <summary>
    ''' Salva file: XML
    ''' </summary>
    ''' <param name="fn">Nome file da salvare</param>
    ''' <remarks></remarks>
    Public Sub SalvaFile(ByVal fn As String, ByVal dp As EstDatiProgramma)
        ' dp must not be Nothing here, since its Release is read directly; m_du is written as the
        ' complementary part of the same XML file.
        AppMod.ModelSalvaXML(m_mod, fn, s_nome, dp.Release, Nothing, m_du)

    End Sub


    ''' <summary>
    ''' Apris file: xml
    ''' </summary>
    ''' <param name="fn">Nome file da aprire</param>
    ''' <remarks></remarks>
    Public Sub ApriFile(ByVal fn As String, ByVal dp As EstDatiProgramma)
        Dim rls As String = String.Empty
        ' Without program data, the empty string is passed on as the release.
        If dp IsNot Nothing Then rls = dp.Release

        ' When the open call reports failure, the complementary data is replaced with a blank
        ' instance, so origin information from before the call is not kept.
        If (Not AppMod.ModelApriXML(m_mod, fn, s_nome, rls, m_du)) Then
            m_du = New DatiSuperFond
        End If
    End Sub

    ''' <summary>
    ''' Legge il file dei dati iniziali proveniente dall'esterno
    ''' </summary>
    ''' <param name="dp"></param>
    ''' <returns>Stringa vuota se l'importazione è stata fatta correttamente, 
    ''' messaggio di errore oppure "?" se non sono stati trovati i dati iniziali</returns>
    Public Function ImportaDaRigaComando(ByVal dp As EstDatiProgramma) As String
        Dim line As String = String.Empty
        Dim nomefile As String = String.Empty
        Dim versione As String = String.Empty

        'Legge il nome del file
        If Not MideVan03.FunzioniBanali.EstraiStringaDaTesto(dp.DatiCmd, "fileinp", line, "=") Then Return String.Empty
        ' The name is compared in lower case, so any capitalisation of is_superfond_3d.tmp is
        ' accepted; any other name returns an error message.
        If line.ToLower <> "is_superfond_3d.tmp" Then Return "filinp non corretto: " & line
        ' The file is looked up in the program folder, not in the work folder the import reads
        ' from.
        Dim fn As String = dp.DirProgra & System.IO.Path.DirectorySeparatorChar & line
        If Not System.IO.File.Exists(fn) Then Return "filinp inesistente: " & fn

        Dim sr As System.IO.StreamReader
        Try
            sr = System.IO.File.OpenText(fn)
        Catch ex As Exception
            Return ex.Message
        End Try

        ' Receives the integer fields of each record; only the name returned in nomefile is used
        ' afterwards.
        Dim istr(10) As Integer

        'Legge l'intestazione
        line = sr.ReadLine
        ' The first line must be a valid header; otherwise the reader is closed before returning.
        If Not MideVan03.FunzioniBanali.VersioneFileDati(line, nomefile, versione) Then
            sr.Close()
            Return "riga di intestazione non corretta"
        End If

        'Legge il resto del file
        Dim dwt_travata As String = String.Empty
        While sr.Peek <> -1
            line = sr.ReadLine
            ' Every Trave_selezionata record overwrites dwt_travata, so the last one in the file
            ' wins; other lines are skipped.
            If Not MideVan03.FunzioniBanali.RecordFileDati(line, "Trave_selezionata", nomefile, istr) Then Continue While
            dwt_travata = nomefile
        End While
        sr.Close()
        sr.Dispose()

        If String.IsNullOrEmpty(dwt_travata) Then Return "nome travata mancante"

        ' A flag of 0 makes the name be parsed as a numeric beam ID, the empty case type lets the
        ' import choose the load case type, and True asks for the local default stratigraphy.
        Return ImportaDaPrineraTravata(dwt_travata, 0, String.Empty, True, dp)
    End Function

    ''' <summary>
    ''' Fills the model from a Prinera beam, using the highest soil pressure over all bars, cases and
    ''' sub-cases. Returns an empty string on success or an error message. m_du is set before any
    ''' check, so it keeps these values even when an error is returned.
    ''' </summary>
    Public Function ImportaDaPrineraTravata(ByVal iodtr As String, ByVal idodesc As Integer, ByVal tcas As String, ByVal imst As Boolean, ByVal dp As EstDatiProgramma) As String

        m_du.Origine = DatiSuperFond.OrigineDati.TravataPrinera
        m_du.OriDWTravataNome = iodtr
        m_du.OriDWTravataIdODesc = idodesc
        m_du.OriDWTravataTipoCaso = tcas

        '--- LETTURA DATI DA PRINERA
        'Cerca la travata richiesta
        Dim itrv As Integer = -1
        Dim istr_trv_id As Integer = -1
        Dim istr_trv_des As String = String.Empty
        ' idodesc selects the lookup: 0 means iodtr must be an integer ID, and any other value
        ' means it is a description, which is trimmed before the search.
        If (idodesc = 0) Then
            If Not Integer.TryParse(iodtr, istr_trv_id) Then Return "L'ID specificato non è un numero intero."

        Else
            If String.IsNullOrEmpty(iodtr) Then Return "La descrizione specificata è una stringa vuota."
            istr_trv_des = iodtr.Trim
        End If

        ' Each reader below sets errore, and the code treats a value of 0 as a failed read.
        Dim errore As Integer = 0
        Dim leg_struttur As New p_leggi3D.LegStr
        Call leg_struttur.legstr(dp.DirLavoro, "struttur.str", errore, 1, 0)
        If errore = 0 Then Return "Impossibile leggere il file struttura di PrineraWin"

        If (idodesc = 0) Then
            itrv = EstPLeggi3D.AltelinCercaTravataDaId(istr_trv_id, leg_struttur)
        Else
            itrv = EstPLeggi3D.AltelinCercaTravataDaDescrizione(istr_trv_des, leg_struttur)
        End If

        If (itrv >= 0) Then
            ' After a match, both the ID and the description are taken from the structure,
            ' whichever key was used for the search.
            istr_trv_des = leg_struttur.m3d_trvdes(itrv).Trim
            istr_trv_id = leg_struttur.m3d_trvid(itrv)

        Else
            If (idodesc = 0) Then
                Return "Nessuna trave ha l'ID specificato."
            Else
                Return "Nessuna trave ha la descrizione specificata."
            End If
        End If


        'Determina i dati meccanici della travata (ingombro, lunghezza)
        Dim bas_inc_iast As Integer = -1
        Dim fin_inc_iast As Integer = -1
        EstPLeggi3D.AltelinCercaAsteTravata(itrv, leg_struttur, bas_inc_iast, fin_inc_iast)
        If (bas_inc_iast < 0) OrElse (fin_inc_iast < 0) Then
            Return "La travata specificata è vuota."
        End If

        Dim B As Double = 0.0
        Dim A As Double = 0.0
        ' Width B and height A come only from the section of the first bar; the later bars are
        ' checked but their sections are not measured.
        Dim istr_iast As Integer = EstPLeggi3D.AltelinCercaAstaDaNome(leg_struttur.m3d_conast(bas_inc_iast), leg_struttur)
        If istr_iast < 0 Then Return "La prima asta della travata non esiste."

        Dim leg_sezioni As New p_leggi3D.LegSez
        Call leg_sezioni.legsez(dp.DirLavoro, errore)
        If errore = 0 Then Return "Impossibile leggere il file sezioni di PrineraWin"
        Call EstPLeggi3D.AltelinIngombroSezione(leg_struttur.m3d_punsez(istr_iast), leg_sezioni, B, A)
        If (B <= 0.0) OrElse (A <= 0.0) Then Return "La sezione della prima asta della travata non è compatibile."

        Dim leg_orientamenti As New p_leggi3D.LegOri
        Call leg_orientamenti.legori(dp.DirLavoro, errore)
        If errore = 0 Then Return "Impossibile leggere il file orientamenti di PrineraWin"

        Dim gradi_ori As Double = leg_orientamenti.angolo_ori(leg_struttur.m3d_punori(istr_iast))
        Dim gradi As Double = Math.Abs(gradi_ori)
        ' IEEERemainder folds the absolute angle into [-90, 90] and Abs folds it into [0, 90]; B
        ' and A are swapped when the result is at least 45. Example: 60 gives 60 and a swap, 150
        ' gives -30, then 30 and no swap.
        Dim der_ang As Double = Math.Abs(Math.IEEERemainder(gradi, 180.0))
        If (der_ang >= 45.0) AndAlso (der_ang <= 135.0) Then
            Call Gen.Scambia(B, A)
        End If

        'Cerca i casi di carico richiesti
        Dim leg_casi As New p_leggi3D.LegCas
        Call leg_casi.legcas(dp.DirLavoro, "", errore)
        If errore = 0 Then Return "Impossibile leggere il file casi di PrineraWin"
        Dim istr_caso() As Integer = New Integer() {}
 
        ' With no case type given, slu_geo cases are tried first and slu cases only if there are
        ' none; tcas is updated to the type used, which later picks the method, while m_du keeps
        ' the empty value stored at the top.
        If String.IsNullOrEmpty(tcas) Then
            istr_caso = EstPLeggi3D.AltelinListaCasiDaTipo("slu_geo", leg_casi)
            tcas = "slu_geo"
            If istr_caso Is Nothing OrElse (istr_caso.Length <= 0) Then
                istr_caso = EstPLeggi3D.AltelinListaCasiDaTipo("slu", leg_casi)
                tcas = "slu"
            End If
        Else
            istr_caso = EstPLeggi3D.AltelinListaCasiDaTipo(tcas, leg_casi)

        End If
        If istr_caso Is Nothing OrElse (istr_caso.Length <= 0) Then Return "Non sono stati trovati casi di carico adatti."


        'Per ogni asta della travata, trova il caso ed il nodo con l'azione maggiore
        Dim leg_spostam As New p_leggi3D.LegSpo
        ' sp_max starts at 0, so only strictly positive reactions are recorded; the ist_ indices
        ' stay -1 when no node settles downward.
        Dim sp_max As Double = 0.0
        Dim ist_cas As Integer = -1
        Dim ist_sca As Integer = -1
        Dim ist_nod As Integer = -1
        Dim sc As SdcSestettoSpo()
        Dim r As Double
        Dim lun_travata As Double = 0.0

        ' Walks the beam's bars in index order and sums their lengths. A missing bar, an
        ' unconnected bar or a bar without positive Winkler stiffness aborts the whole import.
        For iast As Integer = bas_inc_iast To fin_inc_iast
            Dim istr_nastr As Integer = leg_struttur.m3d_conast(iast)
            Dim ia As Integer = EstPLeggi3D.AltelinCercaAstaDaNome(istr_nastr, leg_struttur)
            If (ia < 0) Then Return String.Format("L'asta n° {0} della travata non esiste.", istr_nastr)

            lun_travata += EstPLeggi3D.AltelinLunghezzaAsta(ia, leg_struttur)

            Dim keni As Integer = -1
            Dim kenf As Integer = -1
            EstPLeggi3D.AltelinCercaNodiAsta(ia, leg_struttur, keni, kenf)
            If (keni < 0) OrElse (kenf < 0) Then Return String.Format("L'asta n° {0} della travata non è collegata a nodi.", istr_nastr)

            Dim k As Double = 0.0
            If Not EstPLeggi3D.AltelinWinklerSezione(leg_struttur.m3d_punsez(ia), leg_sezioni, k) Then Return String.Format("L'asta n° {0} della travata non è su suolo elastico.", istr_nastr)
            If (k <= 0.0) Then Return String.Format("L'asta n° {0} della travata non è su suolo elastico.", istr_nastr)

            For icaso As Integer = 0 To istr_caso.Length - 1
                ' The displacement file is read once per case inside the bar loop, so each case is
                ' reread for every bar.
                Call leg_spostam.f(dp.DirLavoro, 1, leg_casi.nomcas_cas(istr_caso(icaso)), errore)
                If errore = 0 Then Return String.Format("Impossibile leggere il file spostamenti di PrineraWin (caso {0})", leg_casi.nomcas_cas(istr_caso(icaso)))

                sc = EstPLeggi3D.AltelinCercaSpostamentiNodali(leg_struttur.m3d_nomnod(keni), leg_spostam)
                If (sc Is Nothing) OrElse (sc.Length <= 0) Then Return String.Format("Impossibile leggere gli spostamenti nodali (nodo {0})", leg_struttur.m3d_nomnod(keni))

                For isca As Integer = 0 To sc.Length - 1
                    ' The reaction is the stiffness times the downward displacement, with uplift
                    ' clipped to zero. Example: k = 2 and SpoZ = -0.5 give r = 1, while SpoZ = 0.3
                    ' gives 0. Because the comparison is strict, a tie keeps the node, case and
                    ' sub-case found first.
                    r = Math.Max(k * -sc(isca).SpoZ, 0)
                    If (r > sp_max) Then
                        sp_max = r
                        ist_cas = istr_caso(icaso)
                        ist_sca = isca
                        ist_nod = keni
                    End If
                Next


                ' The end node is scanned like the start node; a node shared by adjacent bars is
                ' checked twice without effect, since ties are not taken.
                sc = EstPLeggi3D.AltelinCercaSpostamentiNodali(leg_struttur.m3d_nomnod(kenf), leg_spostam)
                If (sc Is Nothing) OrElse (sc.Length <= 0) Then Return String.Format("Impossibile leggere gli spostamenti nodali (nodo {0})", leg_struttur.m3d_nomnod(kenf))
                For isca As Integer = 0 To sc.Length - 1
                    r = Math.Max(k * -sc(isca).SpoZ, 0)
                    If (r > sp_max) Then
                        sp_max = r
                        ist_cas = istr_caso(icaso)
                        ist_sca = isca
                        ist_nod = kenf
                    End If
                Next

            Next
        Next


        ' If no positive reaction is found anywhere, the indices stay at -1 and the import ends
        ' with the same message as when no cases exist.
        If (ist_cas < 0) OrElse (ist_sca < 0) OrElse (ist_nod < 0) Then Return "Non sono stati trovati casi di carico adatti."
        If (lun_travata <= 0.0) Then Return "La travata ha lunghezza negativa o nulla."
        ' The peak reaction is spread over the whole footprint, beam length times first-bar width.
        ' Example: sp_max 0.02, length 400 and B 60 give 480.
        Dim N_max As Double = sp_max * lun_travata * B

        '--- IMPORTAZIONE DATI
        Dim ctl As CtlStratigrafia = Nothing
        ' The local default stratigraphy is used only when imst is True; otherwise, or when none
        ' exists, fixed soil and water table values are written.
        If imst Then ctl = dp.CtlStratigrafiaPredefinitaLocale
        If (ctl IsNot Nothing) Then
            m_mod.Dati.StrCopiaDatiCtl(ctl)
            m_mod.Dati.TerAttivaResLat = False
            m_mod.Dati.TerAttivaResLatHmax = 0
            m_mod.Dati.TerRappAttrito = 0.667
            m_mod.Dati.FalSottoSpinta = False
        Else
            m_mod.Dati.TerZ0 = 0.0
            m_mod.Dati.TerInclinazione = 0.0
            m_mod.Dati.TerFi = 30.0
            m_mod.Dati.TerCoe = 0.0
            m_mod.Dati.TerSu = 0.0
            m_mod.Dati.TerGd = 0.0019
            m_mod.Dati.TerGt = 0.0021
            m_mod.Dati.TerRappAttrito = 0.667
            m_mod.Dati.TerAttivaResLat = False
            m_mod.Dati.TerAttivaResLatHmax = 0
            m_mod.Dati.FalAttiva = False
            m_mod.Dati.FalZ0 = 0
            m_mod.Dati.FalGw = 0.000981
            m_mod.Dati.FalSottoSpinta = False
        End If

        m_mod.Dati.FonX0 = 0.0
        ' Z0 is set to minus the section height A, and base, length and height come from the
        ' values computed above.
        m_mod.Dati.FonZ0 = -A
        m_mod.Dati.FonInclinazione = 0.0
        m_mod.Dati.FonBase = B
        m_mod.Dati.FonLunghezza = lun_travata
        m_mod.Dati.FonAltezza = A
        m_mod.Dati.FonSottofondoAltezza = 10.0
        m_mod.Dati.FonSottofondoFuoriuscita = 10.0
        m_mod.Dati.FonGamma = 0.0025
        m_mod.Dati.FonUsaPesoProprio = False


        m_mod.Dati.SolX0 = 0.0
        m_mod.Dati.SolApplicaAllaBase = True
        m_mod.Dati.SolNumero = 1
        ' A single load is written in slot 0, named after the governing case, its 1-based sub-case
        ' and the node. Its axial value is the negative of N_max.
        m_mod.Dati.SolNome(0) = String.Format("Caso {0}-{1} Nodo {2}", leg_casi.nomcas_cas(ist_cas), ist_sca + 1, leg_struttur.m3d_nomnod(ist_nod))
        m_mod.Dati.SolN(0) = -N_max
        m_mod.Dati.SolT(0) = 0.0
        m_mod.Dati.SolM(0) = 0.0

        ' Case types are compared ignoring case; slu and slu_geo choose the same method with
        ' different combination setups, and any other type selects Teorico.
        If (String.Compare(tcas, "slu", True) = 0) Then
            m_mod.Dati.Metodo = ModSuperFond.ModMetodo.NTC08
            m_mod.Dati.DatiNTC08ImpostaSluAppr1Comb1()
        ElseIf (String.Compare(tcas, "slu_geo", True) = 0) Then
            m_mod.Dati.Metodo = ModSuperFond.ModMetodo.NTC08
            m_mod.Dati.DatiNTC08ImpostaSluAppr1Comb2()
        Else
            m_mod.Dati.Metodo = ModSuperFond.ModMetodo.Teorico
        End If

        Return String.Empty
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.Clone
    End Function
    Public Overloads Function Clone() As DBSuperFond
        ' Deep copy through the copy constructor; the ICloneable version above returns the same
        ' copy.
        Return New DBSuperFond(Me)
    End Function
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If (Not TypeOf obj Is DBSuperFond) Then Return False

        Dim a As DBSuperFond = CType(obj, DBSuperFond)

        ' Object.Equals delegates to each part's own Equals and also treats two Nothing parts as
        ' equal.
        If (Not Object.Equals(m_mod, a.m_mod)) Then Return False
        If (Not Object.Equals(m_du, a.m_du)) Then Return False

        Return True
    End Function
    Public Overloads Shared Operator =(ByVal a As DBSuperFond, ByVal b As DBSuperFond) As Boolean
        ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
        ' False.
        If (CType(a, Object) Is Nothing) Then Return (CType(b, Object) Is Nothing)
        Return a.Equals(b)
    End Operator
    Public Overloads Shared Operator <>(ByVal a As DBSuperFond, ByVal b As DBSuperFond) As Boolean
        ' Defined through the = operator, so both operators agree on Nothing operands.
        Return Not (a = b)
    End Operator


End Class


End Namespace
