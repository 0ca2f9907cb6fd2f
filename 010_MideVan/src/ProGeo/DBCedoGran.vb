' Keeps one settlement calculation as two parts: the model m_mod, with its inputs and results, and
' the user data m_du. It moves them between files and external structure data. SalvaFile and
' ApriFile pass both through AppMod's XML routines under the tag s_nome. SalvaTutto recomputes and
' then writes an RTF report, the model file and a text report. Each public ImportaDaPrinera*
' method reads the geometry and loads of one node, beam, macro-shell or shell set from files in
' dp.DirLavoro, then fills soil data and checks. ImportaDaPrineraSollecitazioni later reloads only
' the loads, through the origin and ids stored in m_du.
Imports MideVan.Model
Imports p_leggi3D' contiene le definizioni LegVin,LegStr,LegSez,LegCas,...

Imports MideVan.Gen

Namespace ProGeo
''' <summary>
''' Classe che racchiude tutti i dati del calcolo.
''' </summary>
<Serializable()> _
Public NotInheritable Class DBCedoGran
    Implements ICloneable

#Region "Costanti"

    ''' <summary>
    ''' Passed unchanged to both AppMod.ModelSalvaXML and AppMod.ModelApriXML, so the save paths and
    ''' the open path share the same tag.
    ''' </summary>
    Private Const s_nome As String = "IS_CedoGran"

#End Region 'Costanti

#Region "Dati"


    ''' <summary>
    ''' Dati del calcolista che dipendono dal problema
    ''' </summary>
    Private m_mod As ModCedoGran


    ''' <summary>
    ''' Dati dell'utente che non dipendono dal problema
    ''' </summary>
    Private m_du As DatiCedoGran

#End Region 'Dati

#Region "Costruttori"

    ''' <summary>
    ''' Costruzione di un database senza dati e modello associato.
    ''' </summary>
    Public Sub New()
        ' A blank database gets a fresh model and fresh user data, so Modello and Dati do not
        ' return Nothing right after this constructor.
        m_mod = New ModCedoGran
        m_du = New DatiCedoGran
    End Sub

    ''' <summary>
    ''' Costruzione di un database associato ad un modello e senza dati utente.
    ''' </summary>
    ''' <param name="m">Modello di CedoGran</param>
    Public Sub New(ByVal m As ModCedoGran)
        ' Delegates to the two-argument constructor with fresh user data; the given model is
        ' stored as passed.
        Me.New(m, New DatiCedoGran())
    End Sub

    ''' <summary>
    ''' Costruzione di un database associato ad un modello e a dei dati utente.
    ''' </summary>
    ''' <param name="m">Modello</param>
    ''' <param name="du">Dati utente</param>
    Public Sub New(ByVal m As ModCedoGran, ByVal du As DatiCedoGran)
        ' Both arguments are kept as given with no check. SalvaFile, SalvaTutto and the import
        ' methods dereference m_mod and m_du directly, so callers must pass real objects.
        m_mod = m
        m_du = du
    End Sub

    ''' <summary>
    ''' Costruttore di copia.
    ''' </summary>
    ''' <param name="db">Database da copiare.</param>
    Public Sub New(ByVal db As DBCedoGran)
        ' Takes the model from its own Clone, cast back to ModCedoGran, and the user data from
        ' DatiCedoGran.Clone; the public Clone below builds its result through this constructor.
        m_mod = CType(db.m_mod.Clone, ModCedoGran)
        m_du = db.m_du.Clone
    End Sub

#End Region 'Costruttori 

#Region "Proprietà"

    ''' <summary>
    ''' Proprietà che definisce {get} o imposta {set} il modello del database.
    ''' </summary>
    ''' <value>Modello di CedoGran.</value>
    ''' <returns>Modello di CedoGran.</returns>
    Public Property Modello() As ModCedoGran
        Get
            Return m_mod
        End Get
        Set(ByVal value As ModCedoGran)
            ' Replacing the model leaves m_du untouched, so the stored origin and element ids
            ' still refer to the earlier import.
            m_mod = value
        End Set
    End Property

    ''' <summary>
    ''' Proprietà che definisce {get} o imposta {set} i dati utente del database.
    ''' </summary>
    ''' <value>Nuovi dati utente.</value>
    ''' <returns>Vecchi dati utente.</returns>
    Public Property Dati() As DatiCedoGran
        Get
            Return m_du
        End Get
        Set(ByVal value As DatiCedoGran)
            ' Replacing the user data also replaces the origin and stored ids that
            ' ImportaDaPrineraSollecitazioni relies on to reload loads.
            m_du = value
        End Set
    End Property

#End Region 'Proprietà

#Region "Metodi: File"

    ''' <summary>
    ''' Writes model and user data to fn as XML, with the release from dp. Unlike SalvaTutto, it
    ''' passes Nothing as project info and does not recompute the model first.
    ''' </summary>
    Public Sub SalvaFile(ByVal fn As String, ByVal dp As EstDatiProgramma)
        AppMod.ModelSalvaXML(m_mod, fn, s_nome, dp.Release, Nothing, m_du)
    End Sub

    ''' <summary>
    ''' Produces the full output set. It recomputes, builds file names from the base name, inif and
    ''' estf through two calls to dp.NomiFileSalvaTutto, fills the project info, and then writes the
    ''' RTF report, the XML model and the text report in that order.
    ''' </summary>
    Public Sub SalvaTutto(ByVal dp As EstDatiProgramma, ByVal sc As String, ByVal inif As String, ByVal estf As String)

        ' The computation runs before any report is built, so both reports reflect the current
        ' data; TuttoVerificato below runs it once more.
        m_mod.Calcola()

        ' Base name shared by every generated file: "ced_" followed by whatever m_du.OriDwDescFile
        ' returns.
        Dim nh As String = "ced_" + m_du.OriDwDescFile()
        Dim infprogetto As AppSalvaFile.InfoEsploraProgetto

        ' The four strings start empty and are set by NomiFileSalvaTutto to the working folder and
        ' the binary, report and drawing names read below.
        Dim dl As String = String.Empty
        Dim fb As String = String.Empty
        Dim fr As String = String.Empty
        Dim rtm As String = String.Empty
        dp.NomiFileSalvaTutto(nh, inif, estf, "rtf", Nothing, False, String.Empty, dl, fb, fr, rtm)
        infprogetto = New AppSalvaFile.InfoEsploraProgetto
        infprogetto.DirLavoro = dl
        infprogetto.NomeFileRelazione = fr
        infprogetto.NomeFileDisegno = rtm
        ' GetValueOrDefault turns the Nothing result, which means no active method, into False, so
        ' such a project is recorded as not verified.
        infprogetto.Verificato = TuttoVerificato().GetValueOrDefault()

        ' Second naming pass, with True and sc. The infprogetto fields already hold the strings
        ' from the first pass and keep them, since the later assignments to dl, fr and rtm do not
        ' reach them.
        dp.NomiFileSalvaTutto(nh, inif, estf, "rtf", Nothing, True, sc, dl, fb, fr, rtm)

        ' Salva la relazione
        Dim rind As New Model.IndicazioniRelazione
        ' The unit conventions from dp go into rind, which serves both the RTF and the text
        ' report.
        rind.UMConvenzioni = dp.UnitaMisura
        Dim rel As RelRelazione = m_mod.CreaRelazione(rind)
        App.RelGeneraRtf(rel, fr, False)

        ' Salva il file binario
        AppMod.ModelSalvaXML(m_mod, fb, s_nome, dp.Release, infprogetto, m_du)

        ' Salva la relazione da CalcMetre
        Dim fnrdx As String = fr.Substring(0, fr.Length - 3) + "txt"
        ' fnrdx is fr with its last three characters replaced by "txt", so "ced_a.rtf" becomes
        ' "ced_a.txt"; fr therefore needs at least three characters. The second CreaRelazione call
        ' reuses rind and adds True.
        rel = m_mod.CreaRelazione(rind, True)
        App.RelGeneraTxt(rel, fnrdx, False)

    End Sub

    ''' <summary>
    ''' Copre la verifica dell'intero blocco (= tutte le verifiche di tutti gli strati
    ''' che sono state attivate dall'utente).
    ''' </summary>
    Public Function TuttoVerificato() As Boolean?

        ' Nothing stands for "no method active", which callers can tell apart from a failed check.
        If m_mod.Dati.NumeroMetodiAttivi() <= 0 Then
            Return Nothing
        End If
        ' The computation is repeated here, so the result does not depend on an earlier run; a
        ' failed computation counts as not verified.
        If Not m_mod.Calcola() Then
            Return False
        End If

        ' ModCedoGranDati has no IndiceCedimentoImmCalcolo; i and j were not used.
        ' Dim i As Integer = m_mod.Dati.IndiceCedimentoImmCalcolo( _
        '         ModCedoGranDati.ModTipoVerifica.CedimentoImmediato)
        ' Dim j As Integer = m_mod.Dati.IndiceCedimentoImmCalcolo( _
        '         ModCedoGranDati.ModTipoVerifica.CedimentoALungoTermine)
        If Not m_mod.Risultati.VerCedImmTutteSuperate() OrElse _
           Not m_mod.Risultati.VerCedLunTerTutteSuperate() Then
            ' A failure in either the immediate group or the long-term group of settlement checks
            ' gives False.
            Return False
        End If

        ' True only when at least one method is active, the computation succeeds and both groups
        ' of checks pass.
        Return True

    End Function

    ''' <summary>
    ''' Loads fn into the existing m_mod and m_du. dp may be Nothing, in which case an empty release
    ''' string is passed.
    ''' </summary>
    Public Sub ApriFile(ByVal fn As String, ByVal dp As EstDatiProgramma)
        Dim rel As String = String.Empty
        If dp IsNot Nothing Then
            rel = dp.Release
        End If
        ' When ModelApriXML reports failure, m_du is replaced by fresh user data; m_mod is not
        ' reset here and keeps whatever ModelApriXML left in it.
        If Not AppMod.ModelApriXML(m_mod, fn, DBCedoGran.s_nome, rel, m_du) Then
            m_du = New DatiCedoGran
        End If
    End Sub

#End Region 'Metodi

#Region "Importazione da Prinera"

    ''' <summary>
    ''' Full import for the node named nnod. It records origin and name in m_du, imports geometry,
    ''' then loads, then SPT, CPT and stratigraphy (from dp's local predefined controls when the
    ''' matching flag is set, else from fixed defaults), and finally the checks. A failing step
    ''' returns False after restoring ControllaOgniDatoInserito, but m_du keeps the new origin and
    ''' earlier steps stay applied.
    ''' </summary>
    Public Function ImportaDaPrineraNodo(ByVal nnod As Int32, ByVal imps As Boolean, _
                                        ByVal impc As Boolean, ByVal imst As Boolean, _
                                        ByVal dp As EstDatiProgramma, _
                                        ByVal opzd As OpzioniPrinera, _
                                        ByVal eer As IErrAscoltatore _
                                       ) As Boolean

        ' Si importa la geometria plinto
        m_du.Origine = DatiCedoGran.OrigineDati.NodoPrinera
        m_du.OriDWNodoNome = nnod

        ' Si cambia il messaggio da errore a informazione
        m_mod.Dati.ControllaOgniDatoInserito = False

        ' Geometry must run before the soil defaults below, because those defaults are placed from
        ' the FonZ0 and FonRetBase this step sets.
        If Not ImportaDaPrineraNodoGeometria(nnod, dp, opzd, eer) Then
            m_mod.Dati.ControllaOgniDatoInserito = True
            Return False
        End If

        If Not ImportaDaPrineraNodoSollecitazioni(nnod, dp, opzd, eer) Then
            m_mod.Dati.ControllaOgniDatoInserito = True
            Return False
        End If

        ' A control is used only when its flag is set. A False flag and a dp control that is
        ' Nothing both lead to the fixed defaults.
        Dim ctpsp As CtlProvaSpt = Nothing
        If imps Then
            ctpsp = dp.CtlProvaSptPredefinitaLocale
        End If
        Dim ctpcp As CtlProvaCpt = Nothing
        If impc Then
            ctpcp = dp.CtlProvaCptPredefinitaLocale
        End If
        Dim ctpst As CtlStratigrafia = Nothing
        If imst Then
            ctpst = dp.CtlStratigrafiaPredefinitaLocale
        End If

        If ctpsp IsNot Nothing Then
            m_mod.Dati.SptCopiaDatiCtl(ctpsp)
        Else
            ' The default SPT profile has two points: N 10 at the footing level and N 20 at twice
            ' the footing base below it. Example: FonZ0 -1 and FonRetBase 1.5 put the second point
            ' at -1 - 3 = -4.
            m_mod.Dati.SptNum = 2
            m_mod.Dati.SptZ(0) = m_mod.Dati.FonZ0
            m_mod.Dati.SptN(0) = 10
            m_mod.Dati.SptZ(1) = m_mod.Dati.FonZ0 - 2 * m_mod.Dati.FonRetBase
            m_mod.Dati.SptN(1) = 20
        End If

        If ctpcp IsNot Nothing Then
            m_mod.Dati.CptCopiaDatiCtl(ctpcp)
        Else
            ' The default CPT profile uses the same two depths as the SPT default, with qc 10 and
            ' 20.
            m_mod.Dati.CptNum = 2
            m_mod.Dati.CptZ(0) = m_mod.Dati.FonZ0
            m_mod.Dati.CptQc(0) = 10.0F
            m_mod.Dati.CptZ(1) = m_mod.Dati.FonZ0 - 2 * m_mod.Dati.FonRetBase
            m_mod.Dati.CptQc(1) = 20.0F
        End If

        If ctpst IsNot Nothing Then
            m_mod.Dati.StrCopiaDatiCtl(ctpst)
        Else
            ' La stratigrafia in CedoGran viene più semplicemente impostata così com'è
            ' nel PrineraWin.
            m_mod.Dati.StrNumero = 1
            ' The default soil is one layer from FonZ0 down to FonZ0 minus twice FonRetBase, with
            ' OCR 1 and the two unit weights below. With FonZ0 0 and base 2 it spans 0 to -4.
            m_mod.Dati.StrZ0(0) = m_mod.Dati.FonZ0
            m_mod.Dati.StrZ1(0) = m_mod.Dati.StrZ0(0) - 2 * m_mod.Dati.FonRetBase
            m_mod.Dati.StrOCR(0) = 1
            m_mod.Dati.StrGd(0) = 0.00185
            m_mod.Dati.StrGt(0) = 0.00215
            ' Si assume che non sia presente falda
            m_mod.Dati.FalNumero = 1
            ' The single water-table entry covers the same layer but is switched off.
            m_mod.Dati.FalAttiva(0) = False
            m_mod.Dati.FalZ0(0) = m_mod.Dati.StrZ0(0)
            m_mod.Dati.FalZ1(0) = m_mod.Dati.StrZ1(0)
            ' The settlement limits are set only in this default branch; when the stratigraphy
            ' comes from a control, CedimentoImmMax and CedimentoLunTerMax keep their earlier
            ' values.
            m_mod.Dati.CedimentoImmMax = 4.0F
            m_mod.Dati.CedimentoLunTerMax = 7.0F
        End If

        ' Runs after the loads, so the check types follow the load durations just imported.
        If Not AssegnaDaPrineraVerificheCasi(opzd, eer) Then
            m_mod.Dati.ControllaOgniDatoInserito = True
            Return False
        End If

        ' Restored on success as on every failure path; any new early return has to do the same.
        m_mod.Dati.ControllaOgniDatoInserito = True

        Return True

    End Function

    ''' <summary>
    ''' Same sequence as ImportaDaPrineraNodo, for the beam with id idtr. The beam description in
    ''' m_du is cleared here and set again from the structure file by
    ''' ImportaDaPrineraTravataGeometria.
    ''' </summary>
    Public Function ImportaDaPrineraTravata(ByVal idtr As Int32, ByVal imps As Boolean, _
                                           ByVal impc As Boolean, ByVal imst As Boolean, _
                                           ByVal dp As EstDatiProgramma, _
                                           ByVal opzd As OpzioniPrinera, _
                                           ByVal eer As IErrAscoltatore _
                                          ) As Boolean

        ' Si importa la geometria della travata
        m_du.Origine = DatiCedoGran.OrigineDati.TravataPrinera
        m_du.OriDWTravataId = idtr
        m_du.OriDWTravataDesc = String.Empty

        ' Si cambia il messaggio da errore a informazione
        m_mod.Dati.ControllaOgniDatoInserito = False

        ' Sets FonZ0 from the lower end of the first member and FonRetBase from its section width;
        ' the SPT, CPT and soil defaults below are measured from these.
        If Not ImportaDaPrineraTravataGeometria(idtr, dp, opzd, eer) Then
            m_mod.Dati.ControllaOgniDatoInserito = True
            Return False
        End If

        ' Replaces all loads with one load for each qualifying case, scaled by beam length and
        ' width.
        If Not ImportaDaPrineraTravataSollecitazioni(idtr, dp, opzd, eer) Then
            m_mod.Dati.ControllaOgniDatoInserito = True
            Return False
        End If

        Dim ctpsp As CtlProvaSpt = Nothing
        If imps Then
            ctpsp = dp.CtlProvaSptPredefinitaLocale
        End If
        Dim ctpcp As CtlProvaCpt = Nothing
        If impc Then
            ctpcp = dp.CtlProvaCptPredefinitaLocale
        End If
        Dim ctpst As CtlStratigrafia = Nothing
        If imst Then
            ctpst = dp.CtlStratigrafiaPredefinitaLocale
        End If

        ' Same two default SPT points as the node import, but below the beam footing.
        If ctpsp IsNot Nothing Then
            m_mod.Dati.SptCopiaDatiCtl(ctpsp)
        Else
            m_mod.Dati.SptNum = 2
            m_mod.Dati.SptZ(0) = m_mod.Dati.FonZ0
            m_mod.Dati.SptN(0) = 10
            m_mod.Dati.SptZ(1) = m_mod.Dati.FonZ0 - 2 * m_mod.Dati.FonRetBase
            m_mod.Dati.SptN(1) = 20
        End If

        If ctpcp IsNot Nothing Then
            m_mod.Dati.CptCopiaDatiCtl(ctpcp)
        Else
            m_mod.Dati.CptNum = 2
            m_mod.Dati.CptZ(0) = m_mod.Dati.FonZ0
            m_mod.Dati.CptQc(0) = 10.0F
            m_mod.Dati.CptZ(1) = m_mod.Dati.FonZ0 - 2 * m_mod.Dati.FonRetBase
            m_mod.Dati.CptQc(1) = 20.0F
        End If

        ' The default layer depth here follows the section width stored as FonRetBase.
        If ctpst IsNot Nothing Then
            m_mod.Dati.StrCopiaDatiCtl(ctpst)
        Else
            ' La stratigrafia in CedoGran viene più semplicemente impostata così com'è
            ' nel PrineraWin.
            m_mod.Dati.StrNumero = 1
            m_mod.Dati.StrZ0(0) = m_mod.Dati.FonZ0
            m_mod.Dati.StrZ1(0) = m_mod.Dati.StrZ0(0) - 2 * m_mod.Dati.FonRetBase
            m_mod.Dati.StrOCR(0) = 1
            m_mod.Dati.StrGd(0) = 0.00185
            m_mod.Dati.StrGt(0) = 0.00215
            ' Si assume che non sia presente falda
            m_mod.Dati.FalNumero = 1
            m_mod.Dati.FalAttiva(0) = False
            m_mod.Dati.FalZ0(0) = m_mod.Dati.StrZ0(0)
            m_mod.Dati.FalZ1(0) = m_mod.Dati.StrZ1(0)
            m_mod.Dati.CedimentoImmMax = 4.0F
            m_mod.Dati.CedimentoLunTerMax = 7.0F
            m_mod.Dati.CedimentoLunTerMax = 7.0F
        End If

        If Not AssegnaDaPrineraVerificheCasi(opzd, eer) Then
            m_mod.Dati.ControllaOgniDatoInserito = True
            Return False
        End If

        m_mod.Dati.ControllaOgniDatoInserito = True

        Return True

    End Function

    ''' <summary>
    ''' Same sequence for the macro-shell with id idmg. Once the shell list is found, both its
    ''' geometry and its loads go through the shell-set routines.
    ''' </summary>
    Public Function ImportaDaPrineraMacroguscio(ByVal idmg As Int32, ByVal imps As Boolean, _
                                               ByVal impc As Boolean, ByVal imst As Boolean, _
                                               ByVal dp As EstDatiProgramma, _
                                               ByVal opzd As OpzioniPrinera, _
                                               ByVal eer As IErrAscoltatore _
                                              ) As Boolean

        ' Si importa la geometria del macroguscio
        m_du.Origine = DatiCedoGran.OrigineDati.MacroguscioPrinera
        m_du.OriDWMacroguscioId = idmg

        ' Si cambia il messaggio da errore a informazione
        m_mod.Dati.ControllaOgniDatoInserito = False

        ' Also sets the model description from the macro-shell id before delegating to the shell
        ' geometry.
        If Not ImportaDaPrineraMacroguscioGeometria(idmg, dp, opzd, eer) Then
            m_mod.Dati.ControllaOgniDatoInserito = True
            Return False
        End If

        ' Reads the structure file again and rebuilds the shell list independently of the geometry
        ' step.
        If Not ImportaDaPrineraMacroguscioSollecitazioni(idmg, dp, opzd, eer) Then
            m_mod.Dati.ControllaOgniDatoInserito = True
            Return False
        End If

        Dim ctpsp As CtlProvaSpt = Nothing
        If imps Then
            ctpsp = dp.CtlProvaSptPredefinitaLocale
        End If
        Dim ctpcp As CtlProvaCpt = Nothing
        If impc Then
            ctpcp = dp.CtlProvaCptPredefinitaLocale
        End If
        Dim ctpst As CtlStratigrafia = Nothing
        If imst Then
            ctpst = dp.CtlStratigrafiaPredefinitaLocale
        End If

        ' Defaults are placed below the FonZ0 computed from the shell extent with
        ' MacroguscioQuotaZ.
        If ctpsp IsNot Nothing Then
            m_mod.Dati.SptCopiaDatiCtl(ctpsp)
        Else
            m_mod.Dati.SptNum = 2
            m_mod.Dati.SptZ(0) = m_mod.Dati.FonZ0
            m_mod.Dati.SptN(0) = 10
            m_mod.Dati.SptZ(1) = m_mod.Dati.FonZ0 - 2 * m_mod.Dati.FonRetBase
            m_mod.Dati.SptN(1) = 20
        End If

        If ctpcp IsNot Nothing Then
            m_mod.Dati.CptCopiaDatiCtl(ctpcp)
        Else
            m_mod.Dati.CptNum = 2
            m_mod.Dati.CptZ(0) = m_mod.Dati.FonZ0
            m_mod.Dati.CptQc(0) = 10.0F
            m_mod.Dati.CptZ(1) = m_mod.Dati.FonZ0 - 2 * m_mod.Dati.FonRetBase
            m_mod.Dati.CptQc(1) = 20.0F
        End If

        If ctpst IsNot Nothing Then
            m_mod.Dati.StrCopiaDatiCtl(ctpst)
        Else
            ' La stratigrafia in CedoGran viene più semplicemente impostata così com'è
            ' nel PrineraWin.
            m_mod.Dati.StrNumero = 1
            m_mod.Dati.StrZ0(0) = m_mod.Dati.FonZ0
            m_mod.Dati.StrZ1(0) = m_mod.Dati.StrZ0(0) - 2 * m_mod.Dati.FonRetBase
            m_mod.Dati.StrOCR(0) = 1
            m_mod.Dati.StrGd(0) = 0.00185
            m_mod.Dati.StrGt(0) = 0.00215
            ' Si assume che non sia presente falda
            m_mod.Dati.FalNumero = 1
            m_mod.Dati.FalAttiva(0) = False
            m_mod.Dati.FalZ0(0) = m_mod.Dati.StrZ0(0)
            m_mod.Dati.FalZ1(0) = m_mod.Dati.StrZ1(0)
            m_mod.Dati.CedimentoImmMax = 4.0F
            m_mod.Dati.CedimentoLunTerMax = 7.0F
        End If

        If Not AssegnaDaPrineraVerificheCasi(opzd, eer) Then
            m_mod.Dati.ControllaOgniDatoInserito = True
            Return False
        End If

        m_mod.Dati.ControllaOgniDatoInserito = True

        Return True

    End Function

    ''' <summary>
    ''' Import for the set of shells given by id in idgus. Unlike the other imports, it reads the
    ''' structure file itself to turn each id into an index, and stops at the first id with no
    ''' match. The index array and the structure data then feed both the geometry and the load
    ''' routine.
    ''' </summary>
    Public Function ImportaDaPrineraGusci(ByVal idgus() As Int32, ByVal imps As Boolean, _
                                         ByVal impc As Boolean, ByVal imst As Boolean, _
                                         ByVal dp As EstDatiProgramma, _
                                         ByVal opzd As OpzioniPrinera, _
                                         ByVal eer As IErrAscoltatore _
                                        ) As Boolean

        ' Si importa la geometria plinto
        m_du.Origine = DatiCedoGran.OrigineDati.GusciPrinera
        ' The id array is stored as given, before any check, and is what
        ' ImportaDaPrineraSollecitazioni resolves again later.
        m_du.OriDWGusciId = idgus

        ' Si cambia il messaggio da errore a informazione
        m_mod.Dati.ControllaOgniDatoInserito = False

        'Se il legge degli errori
        Dim ie As Int32 = 0


        Dim liscasid As New List(Of Int32)
        Dim liscasno As New List(Of Int32)
        Dim liscasnr As New List(Of Double)


        ' Controllo dati

        If idgus.Length <= 0 Then
            ' An empty id array is rejected before any file is read.
            eer.Errore("L'insieme di gusci è vuoto.")
            m_mod.Dati.ControllaOgniDatoInserito = True
            Return False
        End If

        ' Lettura dei dati del progetto

        ' Lettura della struttura

        Dim legstr As New LegStr
        legstr.legstr(dp.DirLavoro, "struttur.str", ie)
        ' As in every reader call in this file, ie still 0 after the call is treated as a failed
        ' read.
        If ie = 0 Then
            eer.Errore("Impossibile leggere il file struttura di PrineraWin.")
            m_mod.Dati.ControllaOgniDatoInserito = True
            Return False
        End If

        Dim indgus(idgus.Length - 1) As Int32
        For i = 0 To idgus.Length - 1

            ' trova l'indice numerico del guscio
            indgus(i) = EstPLeggi3D.AltelinCercaGuscioDaNome(idgus(i), legstr)
            ' A negative index means no shell carries that id; with ids 7 and 9 where 9 is
            ' missing, the loop fails on the second entry.
            If indgus(i) < 0 Then
                eer.Errore("Nessun guscio ha l'ID specificato.")
                m_mod.Dati.ControllaOgniDatoInserito = True
                Return False
            End If

        Next

        ' Geometry and loads share the same structure data and index array, so both describe
        ' exactly the same shells.
        If Not ImportaDaPrineraGusciGeometria(indgus, legstr, dp, opzd, eer) Then
            m_mod.Dati.ControllaOgniDatoInserito = True
            Return False
        End If

        If Not ImportaDaPrineraGusciSollecitazioni(indgus, legstr, dp, opzd, eer) Then
            m_mod.Dati.ControllaOgniDatoInserito = True
            Return False
        End If

        Dim ctpsp As CtlProvaSpt = Nothing
        If imps Then
            ctpsp = dp.CtlProvaSptPredefinitaLocale
        End If
        Dim ctpcp As CtlProvaCpt = Nothing
        If impc Then
            ctpcp = dp.CtlProvaCptPredefinitaLocale
        End If
        Dim ctpst As CtlStratigrafia = Nothing
        If imst Then
            ctpst = dp.CtlStratigrafiaPredefinitaLocale
        End If

        ' Soil defaults are placed from the level and base just computed from the shell extent.
        If ctpsp IsNot Nothing Then
            m_mod.Dati.SptCopiaDatiCtl(ctpsp)
        Else
            m_mod.Dati.SptNum = 2
            m_mod.Dati.SptZ(0) = m_mod.Dati.FonZ0
            m_mod.Dati.SptN(0) = 10
            m_mod.Dati.SptZ(1) = m_mod.Dati.FonZ0 - 2 * m_mod.Dati.FonRetBase
            m_mod.Dati.SptN(1) = 20
        End If

        If ctpcp IsNot Nothing Then
            m_mod.Dati.CptCopiaDatiCtl(ctpcp)
        Else
            m_mod.Dati.CptNum = 2
            m_mod.Dati.CptZ(0) = m_mod.Dati.FonZ0
            m_mod.Dati.CptQc(0) = 10.0F
            m_mod.Dati.CptZ(1) = m_mod.Dati.FonZ0 - 2 * m_mod.Dati.FonRetBase
            m_mod.Dati.CptQc(1) = 20.0F
        End If

        If ctpst IsNot Nothing Then
            m_mod.Dati.StrCopiaDatiCtl(ctpst)
        Else
            ' La stratigrafia in CedoGran viene più semplicemente impostata così com'è
            ' nel PrineraWin.
            m_mod.Dati.StrNumero = 1
            m_mod.Dati.StrZ0(0) = m_mod.Dati.FonZ0
            m_mod.Dati.StrZ1(0) = m_mod.Dati.StrZ0(0) - 2 * m_mod.Dati.FonRetBase
            m_mod.Dati.StrOCR(0) = 1
            m_mod.Dati.StrGd(0) = 0.00185
            m_mod.Dati.StrGt(0) = 0.00215
            ' Si assume che non sia presente falda
            m_mod.Dati.FalNumero = 1
            m_mod.Dati.FalAttiva(0) = False
            m_mod.Dati.FalZ0(0) = m_mod.Dati.StrZ0(0)
            m_mod.Dati.FalZ1(0) = m_mod.Dati.StrZ1(0)
            m_mod.Dati.CedimentoImmMax = 4.0F
            m_mod.Dati.CedimentoLunTerMax = 7.0F
        End If

        If Not AssegnaDaPrineraVerificheCasi(opzd, eer) Then
            m_mod.Dati.ControllaOgniDatoInserito = True
            Return False
        End If

        m_mod.Dati.ControllaOgniDatoInserito = True

        Return True

    End Function

#End Region 'Importazione da Prinera

#Region "Aggiornamento da Prinera"

    ''' <summary>
    ''' Reloads only the loads of an earlier import, then recomputes the checks from the new
    ''' durations; geometry and soil data stay as they are. The origin stored in m_du picks the path
    ''' and supplies the node name, beam id, macro-shell id or shell ids.
    ''' </summary>
    Public Function ImportaDaPrineraSollecitazioni(ByVal dp As EstDatiProgramma, _
                                                  ByVal opzd As OpzioniPrinera, _
                                                  ByVal eer As IErrAscoltatore _
                                                 ) As Boolean

        ' Only projects first imported from PrineraWin can be refreshed. The origin picks which
        ' stored node, beam, macro-shell or shell ids are reused.
        If m_du.Origine <> DatiCedoGran.OrigineDati.NodoPrinera AndAlso _
           m_du.Origine <> DatiCedoGran.OrigineDati.TravataPrinera AndAlso _
           m_du.Origine <> DatiCedoGran.OrigineDati.MacroguscioPrinera AndAlso _
           m_du.Origine <> DatiCedoGran.OrigineDati.GusciPrinera Then

            ' Any origin other than the four import kinds ends here, before
            ' ControllaOgniDatoInserito is changed.
            eer.Errore("Occorre importare i dati completi almeno una volta, " + _
                       "prima di poter aggiornare le sollecitazioni.")
            Return False

        End If

        ' Si cambia il messaggio da errore a informazione
        m_mod.Dati.ControllaOgniDatoInserito = False

        ' The test above guarantees that one of the four cases matches.
        Select Case m_du.Origine

            Case DatiCedoGran.OrigineDati.NodoPrinera

                If Not ImportaDaPrineraNodoSollecitazioni(m_du.OriDWNodoNome, _
                                                         dp, opzd, eer) Then
                    m_mod.Dati.ControllaOgniDatoInserito = True
                    Return False
                End If
                If Not AssegnaDaPrineraVerificheCasi(opzd, eer) Then
                    m_mod.Dati.ControllaOgniDatoInserito = True
                    Return False
                End If

            Case DatiCedoGran.OrigineDati.TravataPrinera

                If Not ImportaDaPrineraTravataSollecitazioni(m_du.OriDWTravataId, _
                                                            dp, opzd, eer) Then
                    m_mod.Dati.ControllaOgniDatoInserito = True
                    Return False
                End If
                If Not AssegnaDaPrineraVerificheCasi(opzd, eer) Then
                    m_mod.Dati.ControllaOgniDatoInserito = True
                    Return False
                End If

            Case DatiCedoGran.OrigineDati.MacroguscioPrinera

                If Not ImportaDaPrineraMacroguscioSollecitazioni(m_du.OriDWMacroguscioId, _
                                                                dp, opzd, eer) Then
                    m_mod.Dati.ControllaOgniDatoInserito = True
                    Return False
                End If
                If Not AssegnaDaPrineraVerificheCasi(opzd, eer) Then
                    m_mod.Dati.ControllaOgniDatoInserito = True
                    Return False
                End If

            Case DatiCedoGran.OrigineDati.GusciPrinera

                ' Carica i dati di geometria da Prinera

                ' Lettura dei dati del progetto

                ' Lettura della struttura
                Dim legstr As New LegStr
                Dim ie As Int32 = 0
                ' The shell ids are resolved against a fresh read of the structure file, so the
                ' indices follow the current file.
                legstr.legstr(dp.DirLavoro, "struttur.str", ie)
                If ie = 0 Then
                    eer.Errore("Impossibile leggere il file struttura di PrineraWin.")
                    m_mod.Dati.ControllaOgniDatoInserito = True
                    Return False
                End If

                ' Trova gli indici numerici dei gusci
                Dim indgus(m_du.OriDWGusciId.Length - 1) As Int32
                For i = 0 To m_du.OriDWGusciId.Length - 1
                    indgus(i) = EstPLeggi3D.AltelinCercaGuscioDaNome(m_du.OriDWGusciId(i), legstr)
                    If indgus(i) < 0 Then
                        eer.Errore("Nessun guscio ha l'ID specificato.")
                        m_mod.Dati.ControllaOgniDatoInserito = True
                        Return False
                    End If
                Next

                If Not ImportaDaPrineraGusciSollecitazioni(indgus, _
                                                          legstr, dp, opzd, eer) Then
                    m_mod.Dati.ControllaOgniDatoInserito = True
                    Return False
                End If
                If Not AssegnaDaPrineraVerificheCasi(opzd, eer) Then
                    m_mod.Dati.ControllaOgniDatoInserito = True
                    Return False
                End If

        End Select

        m_mod.Dati.ControllaOgniDatoInserito = True

        Return True

    End Function

#End Region 'Aggiornamento da Prinera

#Region "Metodi: Privati"

#Region "Metodi: Privati: Funzioni per la lettura dei dati da PrineraWin"

    ''' <summary>
    ''' Reads the node position and, for a "P" restraint, the footing sizes, then writes a
    ''' rectangular footing into m_mod.Dati. Base, length and height start from the current footing
    ''' values, so a restraint of another non-free type only changes the level.
    ''' </summary>
    Private Function ImportaDaPrineraNodoGeometria(ByVal nnod As Int32, ByVal dp As EstDatiProgramma, _
                                                  ByVal opzd As OpzioniPrinera, _
                                                  ByVal eer As IErrAscoltatore _
                                                 ) As Boolean

        ' Lettura della geometria di un nodo:
        ' - Riporta la base e l'altezza dall'eventuale scorrimento
        ' - Calcolo della quota

        Dim ie As Int32 = 0

        ' Posizione
        Dim z0 As Double = m_mod.Dati.FonZ0
        Dim b As Double = m_mod.Dati.FonRetBase
        Dim l As Double = m_mod.Dati.FonRetLunghezza
        Dim h As Double = m_mod.Dati.FonAltezza

        ' Controlla i dati generali

        If nnod < 0 Then
            ' Node names are expected to be non-negative; a negative nnod fails before any file is
            ' read.
            eer.Errore("Il nome del nodo non è valido.")
            Return False
        End If

        ' Lettura della struttura
        Dim legstr As New LegStr
        legstr.legstr(dp.DirLavoro, "struttur.str", ie)
        If ie = 0 Then
            eer.Errore("Impossibile leggere il file struttura di PrineraWin.")
            Return False
        End If

        ' Cerca il nodo col nome specificato
        Dim nind As Int32 = EstPLeggi3D.AltelinCercaNodoDaNome(nnod, legstr)
        ' nind is the node's index in legstr, found from its name; the restraint and point arrays
        ' below are indexed through it.
        If nind < 0 Then
            eer.Errore("Nessun nodo ha il nome specificato.")
            Return False
        End If

        ' Lettura dei vincoli
        Dim legvin As New LegVin
        legvin.LeggiVincoli(dp.DirLavoro, ie)
        If ie = 0 Then
            eer.Errore("Impossibile leggere il file vincoli di PrineraWin.")
            Return False
        End If

        ' Ottiene la posizione dal nodo.
        If legvin.tipvin(legstr.m3d_vinnod(nind)) = "L"c Then
            ' Nodo libero
            eer.Errore("Il nodo selezionato non è vincolato.")
            Return False
        Else
            ' The level is the z coordinate of the node's point, taken for every restraint type
            ' other than "L".
            z0 = legstr.m3d_z(legstr.m3d_punnod(nind))
            If legvin.tipvin(legstr.m3d_vinnod(nind)) = "P"c Then
                ' For a "P" restraint, the smaller of datvin columns 2 and 3 becomes b and the
                ' larger becomes l, with column 4 as height; values 1.2 and 0.8 give b 0.8 and l
                ' 1.2.
                b = Math.Min(legvin.datvin(legstr.m3d_vinnod(nind), 2), _
                             legvin.datvin(legstr.m3d_vinnod(nind), 3))
                l = Math.Max(legvin.datvin(legstr.m3d_vinnod(nind), 2), _
                             legvin.datvin(legstr.m3d_vinnod(nind), 3))
                h = legvin.datvin(legstr.m3d_vinnod(nind), 4)
            End If
        End If

        ' Aggiorna i parametri della fondazione
        m_mod.Descrizione = EstPLeggi3D.AltelinDescrizioneNodo(nnod)
        ' ... calcola la quota
        Select Case opzd.NodoQuotaZ
            ' Footing level from node level z0 and height h according to NodoQuotaZ: mode 1 gives
            ' z0 - h/2, mode 2 gives z0 - h, mode 3 gives z0 - h + NodoDeltaZ, and any other value
            ' gives z0. With z0 0, h 0.6 and delta 0.1 the results are -0.3, -0.6, -0.5 and 0.
            Case 1
                m_mod.Dati.FonZ0 = z0 - 0.5 * h
            Case 2
                m_mod.Dati.FonZ0 = z0 - h
            Case 3
                m_mod.Dati.FonZ0 = z0 - h + opzd.NodoDeltaZ
            Case Else
                m_mod.Dati.FonZ0 = z0
        End Select
        ' ... importa la geometria rettangolare
        m_mod.Dati.FonX0 = 0.0F
        ' Min and Max keep base no larger than length even when b and l kept their earlier footing
        ' values.
        m_mod.Dati.FonRetBase = Math.Min(b, l)
        m_mod.Dati.FonRetLunghezza = Math.Max(b, l)
        m_mod.Dati.FonAltezza = h
        m_mod.Dati.FonForma = G2d.Forma.Rettangolo

        Return True

    End Function

    ''' <summary>
    ''' For each selected case type, finds the largest positive vertical reaction at node nnod in
    ''' each case and turns it into one load. The three blocks differ only in the type read and the
    ''' duration assigned: "rara" gives Breve, "freq" gives Media, "qperm" gives Lunga. Existing
    ''' loads are cleared only when at least one case qualifies.
    ''' </summary>
    Private Function ImportaDaPrineraNodoSollecitazioni(ByVal nnod As Int32, ByVal dp As EstDatiProgramma, _
                                                       ByVal opzd As OpzioniPrinera, _
                                                       ByVal eer As IErrAscoltatore _
                                                      ) As Boolean

        Dim ie As Int32 = 0
        Dim nvin As Int32
        Dim ncas As LegCas

        ' Sollecitazione
        Dim liscasid As New List(Of Int32)
        Dim liscasnr As New List(Of Int32)
        Dim liscasrx As New List(Of Double)
        Dim liscastp As New List(Of ModCedoGran.DurataCarico)

        ' Controllo dati

        If nnod < 0 Then
            eer.Errore("Il nome del nodo non è valido.")
            Return False
        End If

        ' Lettura dei dati del progetto

        ' Lettura della struttura
        Dim legstr As New LegStr
        legstr.legstr(dp.DirLavoro, "struttur.str", ie)
        If ie = 0 Then
            eer.Errore("Impossibile leggere il file struttura di PrineraWin.")
            Return False
        End If

        ' Cerca il nodo col nome specificato.
        nvin = EstPLeggi3D.AltelinCercaNodoDaNome(nnod, legstr)
        ' nvin is the node index; it picks the restraint type and the node name used in load
        ' labels, while the reactions below are searched by the name nnod.
        If nvin < 0 Then
            eer.Errore("Nessun nodo ha il nome specificato.")
            Return False
        End If

        ' Lettura dei vincoli
        Dim legvin As New LegVin
        legvin.LeggiVincoli(dp.DirLavoro, ie)
        If ie = 0 Then
            eer.Errore("Impossibile leggere il file vincoli di PrineraWin.")
            Return False
        End If

        ' Per cercare la reazione vincolare più gravosa occorre che il nodo non sia libero.

        If legvin.tipvin(legstr.m3d_vinnod(nvin)) = "L"c Then

            ' Nodo libero
            eer.Errore("Il nodo selezionato non è vincolato.")
            Return False

        Else

            ncas = New LegCas
            ' The case list is read with an empty second argument; its nomcas_cas names open each
            ' case's reaction file and label the loads.
            ncas.legcas(dp.DirLavoro, "", ie)
            If ie = 0 Then
                eer.Errore("Impossibile leggere il file casi di PrineraWin.")
                Return False
            End If

            ' Riempie gli array con i dati di sollecitazione più gravosi per ogni caso
            Dim lcas As Int32()
            Dim lrea As LegRea
            Dim srec As SdcSestettoSol()
            Dim irea As Int32
            Dim nrea As Double
            Dim irec As Int32

            ' Ricerca della combinazione più sfavorevole dalle reazioni vincolari

            ' Rara
            If opzd.ImportaSollRara Then
                ' A Nothing or empty list of "rara" cases skips this block without error.
                lcas = EstPLeggi3D.AltelinListaCasiDaTipo("rara", ncas)
                If lcas IsNot Nothing AndAlso lcas.Length > 0 Then

                    lrea = New LegRea
                    For icas = 0 To lcas.Length - 1

                        ' Legge i dati di un caso
                        lrea.e(dp.DirLavoro, 1, ncas.nomcas_cas(lcas(icas)), ie)
                        ' The case number in the message is 1-based: index 4 is reported as 5.
                        If ie = 0 Then
                            eer.Errore(String.Format("Impossibile leggere le " + _
                                       "reazioni vincolari di PrineraWin (caso {0}).", _
                                       lcas(icas) + 1))
                            Return False
                        End If

                        ' Estrae la reazione maggiore
                        irea = -1
                        ' irea -1 marks "no candidate yet", and only NorZ above zero can become
                        ' one.
                        nrea = 0
                        srec = EstPLeggi3D.AltelinCercaReazioniVincolari(nnod, lrea)
                        If srec IsNot Nothing Then
                            For irec = 0 To srec.Length - 1
                                If srec(irec).NorZ > 0.0F Then
                                    ' Keeps the reaction with the largest positive NorZ; with NorZ
                                    ' -5, 12 and 8, it ends with irea 1 and nrea 12.
                                    If irea < 0 OrElse srec(irec).NorZ > nrea Then
                                        irea = irec
                                        nrea = srec(irec).NorZ
                                    End If
                                End If
                            Next
                        End If

                        ' A case whose reactions are all zero or negative adds nothing, so the
                        ' four lists stay the same length and aligned by index.
                        If irea >= 0 AndAlso nrea > 0.0F Then
                            liscasid.Add(lcas(icas))
                            liscasnr.Add(irea)
                            liscasrx.Add(nrea)
                            liscastp.Add(ModCedoGran.DurataCarico.Breve)
                        End If

                    Next

                End If

            End If

            ' Frequente
            If opzd.ImportaSollFreq Then
                ' Same search over "freq" cases; each kept case is tagged Media.
                lcas = EstPLeggi3D.AltelinListaCasiDaTipo("freq", ncas)
                If lcas IsNot Nothing AndAlso lcas.Length > 0 Then

                    lrea = New LegRea
                    For icas = 0 To lcas.Length - 1

                        lrea.e(dp.DirLavoro, 1, ncas.nomcas_cas(lcas(icas)), ie)
                        If ie = 0 Then
                            eer.Errore(String.Format("Impossibile leggere le " + _
                                       "reazioni vincolari di PrineraWin (caso {0}).", _
                                       lcas(icas) + 1))
                            Return False
                        End If

                        irea = -1
                        nrea = 0
                        srec = EstPLeggi3D.AltelinCercaReazioniVincolari(nnod, lrea)
                        If srec IsNot Nothing Then
                            For irec = 0 To srec.Length - 1
                                If srec(irec).NorZ > 0.0F Then
                                    If irea < 0 OrElse srec(irec).NorZ > nrea Then
                                        irea = irec
                                        nrea = srec(irec).NorZ
                                    End If
                                End If
                            Next
                        End If

                        If irea >= 0 AndAlso nrea > 0.0F Then
                            liscasid.Add(lcas(icas))
                            liscasnr.Add(irea)
                            liscasrx.Add(nrea)
                            liscastp.Add(ModCedoGran.DurataCarico.Media)
                        End If

                    Next

                End If

            End If

            ' Quasi Permanente
            If opzd.ImportaSollQPerm Then
                ' Same search over "qperm" cases; each kept case is tagged Lunga.
                lcas = EstPLeggi3D.AltelinListaCasiDaTipo("qperm", ncas)
                If lcas IsNot Nothing AndAlso lcas.Length > 0 Then

                    lrea = New LegRea
                    For icas = 0 To lcas.Length - 1

                        lrea.e(dp.DirLavoro, 1, ncas.nomcas_cas(lcas(icas)), ie)
                        If ie = 0 Then
                            eer.Errore(String.Format("Impossibile leggere le " + _
                                       "reazioni vincolari di PrineraWin (caso {0}).", _
                                       lcas(icas) + 1))
                            Return False
                        End If

                        irea = -1
                        nrea = 0
                        srec = EstPLeggi3D.AltelinCercaReazioniVincolari(nnod, lrea)
                        If srec IsNot Nothing Then
                            For irec = 0 To srec.Length - 1
                                If srec(irec).NorZ > 0.0F Then
                                    If irea < 0 OrElse srec(irec).NorZ > nrea Then
                                        irea = irec
                                        nrea = srec(irec).NorZ
                                    End If
                                End If
                            Next
                        End If

                        If irea >= 0 AndAlso nrea > 0.0F Then
                            liscasid.Add(lcas(icas))
                            liscasnr.Add(irea)
                            liscasrx.Add(nrea)
                            liscastp.Add(ModCedoGran.DurataCarico.Lunga)
                        End If

                    Next

                End If

            End If 'Valutazione sollecitazioni

        End If 'Nodo vincolato

        ' Controllo finale

        If liscasid.Count <= 0 Then
            ' Reached when no selected case gives compression, including when all three import
            ' flags are False; the existing loads then remain.
            eer.Errore("Non vi sono sforzi di compressione.")
            Return False
        End If

        ' Importazione dei dati

        ' Elimina dati esistenti
        m_mod.Dati.SolNumero = 0

        ' Imposta dati nell'applicazione
        For i = 0 To liscasid.Count - 1

            ' Importa condizioni
            m_mod.Dati.SolAggiungi(liscasrx(i))
            ' After the reset, the i-th SolAggiungi call is expected to create entry i, which
            ' SolDurata and SolNome then fill.
            m_mod.Dati.SolDurata(i) = liscastp(i)
            ' The label joins case name, 1-based reaction index and node name: reaction index 1 of
            ' case C2 at node 15 gives "Caso C2-2 Nodo 15".
            m_mod.Dati.SolNome(i) = _
                String.Format("Caso {0}-{1} Nodo {2}", _
                              ncas.nomcas_cas(liscasid(i)), _
                              liscasnr(i) + 1, _
                              legstr.m3d_nomnod(nvin))

        Next

        Return True

    End Function

    ''' <summary>
    ''' Builds a rectangular footing from the beam. Section width and height come from the first
    ''' member only, checked against its orientation; the lower end of that member sets the
    ''' reference level, and the length is the total beam length.
    ''' </summary>
    Private Function ImportaDaPrineraTravataGeometria(ByVal idtr As Int32, _
                                                     ByVal dp As EstDatiProgramma, _
                                                     ByVal opzd As OpzioniPrinera, _
                                                     ByVal eer As IErrAscoltatore _
                                                    ) As Boolean

        Dim iind As Int32 = -1
        Dim ie As Int32 = 0

        ' Controlla i dati generali

        If idtr < 0 Then
            ' Negative ids fail before any file is read.
            eer.Errore("L'ID della travata non è valido.")
            Return False
        End If

        ' Lettura della struttura
        Dim legstr As New LegStr
        legstr.legstr(dp.DirLavoro, "struttur.str", ie)
        If ie = 0 Then
            eer.Errore("Impossibile leggere il file struttura di PrineraWin.")
            Return False
        End If

        ' trova l'indice numerico della travata
        iind = EstPLeggi3D.AltelinCercaTravataDaId(idtr, legstr)
        ' iind is the beam index in legstr; ldif then lists that beam's member indices.
        If iind < 0 Then
            eer.Errore("Nessuna travata ha l'ID specificato.")
            Return False
        End If

        ' trova le aste della travata
        Dim ldif() As Int32 = EstPLeggi3D.AltelinListaAsteDaTravata(iind, legstr)
        If ldif.Length <= 0 Then
            eer.Errore("La travata specificata è vuota.")
            Return False
        End If

        ' trova le dimensioni della prima sezione
        m_du.OriDWTravataDesc = legstr.m3d_trvdes(iind)
        ' The description is stored before the section checks, so it stays even if a later check
        ' fails.
        Dim b, h As Double
        b = 0.0F
        h = 0.0F
        If ldif(0) < 0 Then
            eer.Errore("La prima asta della travata non esiste.")
            Return False
        End If
        Dim legsez As New LegSez
        legsez.legsez(dp.DirLavoro, ie)
        If ie = 0 Then
            eer.Errore("Impossibile leggere il file sezioni di PrineraWin.")
            Return False
        End If
        ' AltelinIngombroSezione fills b and h from the first member's section; zero or negative
        ' values are rejected next.
        EstPLeggi3D.AltelinIngombroSezione(legstr.m3d_punsez(ldif(0)), legsez, b, h)
        If b <= 0.0F OrElse h <= 0.0F Then
            eer.Errore("La sezione della prima asta della travata non è compatibile.")
            Return False
        End If

        ' trova lunghezza della travata e campata massima 
        Dim legori As New LegOri
        legori.legori(dp.DirLavoro, ie)
        If ie = 0 Then
            eer.Errore("Impossibile leggere il file orientamenti di PrineraWin.")
            Return False
        End If
        Dim angolo_camp As Double = legori.angolo_ori(legstr.m3d_punori(ldif(0)))
        ' IEEERemainder by 180 folds the angle into -90..90, and Abs makes it 0..90: 100 gives -80
        ' and then 80, while 170 gives -10 and then 10. At 45 or more Scambia is applied to b and
        ' h, so 100 triggers it and 170 does not.
        Dim angolo_rett As Double = Math.Abs(Math.IEEERemainder(Math.Abs(angolo_camp), 180.0F))
        If angolo_rett >= 45.0F AndAlso angolo_rett <= 135.0F Then
            Scambia(b, h)
        End If
        Dim zneg As Double = 0.0F
        Dim pin, pfi As G3dPunto
        EstPLeggi3D.AltelinCoordinateAsta(ldif(0), legstr, pin, pfi)
        ' zneg is the lower of the first member's two end heights, so ends at 3.0 and 2.5 give
        ' 2.5.
        zneg = Math.Min(pin.z, pfi.z)
        ' lunghezza totale della travata
        Dim ltot As Double
        ltot = EstPLeggi3D.AltelinLunghezzaTotaleTravata(ldif, legstr, eer)
        ' Footing length is the whole beam length from AltelinLunghezzaTotaleTravata, not the
        ' largest span.
        If ltot <= 0.0F Then
            eer.Errore("La travata ha lunghezza negativa o nulla.")
            Return False
        End If

        ' Aggiorna i parametri della fondazione
        m_mod.Descrizione = EstPLeggi3D.AltelinDescrizioneTravata(idtr, legstr)
        ' ... calcola la quota
        Select Case opzd.TravataQuotaZ
            ' Same level rules as for nodes, but starting from zneg and using TravataQuotaZ and
            ' TravataDeltaZ; zneg 2.5, h 0.5 and mode 1 give 2.25.
            Case 1
                m_mod.Dati.FonZ0 = zneg - 0.5 * h
            Case 2
                m_mod.Dati.FonZ0 = zneg - h
            Case 3
                m_mod.Dati.FonZ0 = zneg - h + opzd.TravataDeltaZ
            Case Else
                m_mod.Dati.FonZ0 = zneg
        End Select
        ' ... importa la geometria rettangolare
        m_mod.Dati.FonX0 = 0.0F
        ' Unlike the node import, base and length are not reordered: base is b after the
        ' orientation test, and length is ltot.
        m_mod.Dati.FonRetBase = b
        m_mod.Dati.FonRetLunghezza = ltot
        m_mod.Dati.FonAltezza = h
        m_mod.Dati.FonForma = G2d.Forma.Rettangolo

        Return True

    End Function

    ''' <summary>
    ''' Repeats the beam and section lookups, then lets AltelinPressioneMassimaTravata gather
    ''' pressures over the members for each selected case type into four parallel lists. Each
    ''' pressure becomes a load through beam length and width. Durations are read back from the case
    ''' type, not from the block that found the case.
    ''' </summary>
    Private Function ImportaDaPrineraTravataSollecitazioni(ByVal idtr As Int32, ByVal dp As EstDatiProgramma, _
                                                          ByVal opzd As OpzioniPrinera, _
                                                          ByVal eer As IErrAscoltatore _
                                                         ) As Boolean

        Dim iind As Int32 = -1
        Dim ie As Int32 = 0

        ' Controllo dati

        If idtr < 0 Then
            eer.Errore("L'ID della travata non è valido.")
            Return False
        End If

        ' Lettura della struttura
        Dim legstr As New LegStr
        legstr.legstr(dp.DirLavoro, "struttur.str", ie)
        If ie = 0 Then
            eer.Errore("Impossibile leggere il file struttura di PrineraWin.")
            Return False
        End If

        ' trova l'indice numerico della travata
        iind = EstPLeggi3D.AltelinCercaTravataDaId(idtr, legstr)
        If iind < 0 Then
            eer.Errore("Nessuna travata ha l'ID specificato.")
            Return False
        End If

        ' trova le aste della travata
        Dim ldif() As Int32 = EstPLeggi3D.AltelinListaAsteDaTravata(iind, legstr)
        If ldif.Length <= 0 Then
            eer.Errore("La travata specificata è vuota.")
            Return False
        End If

        ' trova le dimensioni della prima sezione
        Dim b, h As Double
        b = 0.0F
        h = 0.0F
        If ldif(0) < 0 Then
            eer.Errore("La prima asta della travata non esiste.")
            Return False
        End If
        Dim legsez As New LegSez
        legsez.legsez(dp.DirLavoro, ie)
        If ie = 0 Then
            eer.Errore("Impossibile leggere il file sezioni di PrineraWin.")
            Return False
        End If
        ' The orientation test of the geometry import is not repeated here; this b scales every
        ' load computed below.
        EstPLeggi3D.AltelinIngombroSezione(legstr.m3d_punsez(ldif(0)), legsez, b, h)

        ' lunghezza totale della travata
        Dim ltot As Double
        ltot = EstPLeggi3D.AltelinLunghezzaTotaleTravata(ldif, legstr, eer)
        If ltot <= 0.0F Then
            eer.Errore("La travata ha lunghezza negativa o nulla.")
            Return False
        End If

        ' Importa sollecitazioni

        ' Sollecitazione
        Dim liscasid As New List(Of Int32)
        Dim liscasno As New List(Of Int32)
        Dim liscasnr As New List(Of Int32)
        Dim liscasrx As New List(Of Double)

        ' Legge i casi e cerca le sollecitazioni

        Dim ncas As New LegCas
        ncas.legcas(dp.DirLavoro, "", ie)
        If ie = 0 Then
            eer.Errore("Impossibile leggere il file casi di PrineraWin.")
            Return False
        End If

        Dim lcsq As Int32()
        Dim lcsp As Int32()
        Dim lcqp As Int32()
        Dim pmax As Double

        ' rara
        If opzd.ImportaSollRara Then
            lcsq = EstPLeggi3D.AltelinListaCasiDaTipo("rara", ncas)
            If lcsq IsNot Nothing AndAlso lcsq.Length > 0 Then
                ' AltelinPressioneMassimaTravata appends to the four lists itself; a False result
                ' ends the import with no further message from this method.
                If Not EstPLeggi3D.AltelinPressioneMassimaTravata( _
                                  ldif, lcsq, legstr, legsez, ncas, dp, _
                                  liscasid, liscasno, liscasnr, liscasrx, _
                                  eer) Then
                    Return False
                End If
            End If
        End If

        ' frequente
        If opzd.ImportaSollFreq Then
            lcsp = EstPLeggi3D.AltelinListaCasiDaTipo("freq", ncas)
            If lcsp IsNot Nothing AndAlso lcsp.Length > 0 Then
                If Not EstPLeggi3D.AltelinPressioneMassimaTravata( _
                                  ldif, lcsp, legstr, legsez, ncas, dp, _
                                  liscasid, liscasno, liscasnr, liscasrx, _
                                  eer) Then
                    Return False
                End If
            End If
        End If

        ' quasi permanente
        If opzd.ImportaSollQPerm Then
            lcqp = EstPLeggi3D.AltelinListaCasiDaTipo("qperm", ncas)
            If lcqp IsNot Nothing AndAlso lcqp.Length > 0 Then
                If Not EstPLeggi3D.AltelinPressioneMassimaTravata( _
                                  ldif, lcqp, legstr, legsez, ncas, dp, _
                                  liscasid, liscasno, liscasnr, liscasrx, _
                                  eer) Then
                    Return False
                End If
            End If
        End If

        ' Importazione dei dati e controllo, solo gli sforzi di compressione sono buoni

        If liscasid.Count <= 0 Then
            eer.Errore("Non sono stati trovati casi di carico adatti.")
            Return False
        End If

        ' Elimina dati esistenti
        m_mod.Dati.SolNumero = 0

        ' Imposta dati nell'applicazione
        For i = 0 To liscasid.Count - 1

            ' AltelinPressioneMassimaTravata gives a pressure for each case. Multiplying it by the
            ' total beam length and the section width turns it into a total footing load. Example:
            ' 50 × 10 × 0.8 = 400.
            pmax = liscasrx(i) * ltot * b
            m_mod.Dati.SolAggiungi(pmax)
            ' Duration follows the case type: "rara" gives Breve, "qperm" gives Lunga, and
            ' anything else, "freq" included, gives Media.
            If EstPLeggi3D.AltelinCasoTipo(liscasid(i), "rara", ncas) Then
                m_mod.Dati.SolDurata(i) = ModCedoGran.DurataCarico.Breve
            ElseIf EstPLeggi3D.AltelinCasoTipo(liscasid(i), "qperm", ncas) Then
                m_mod.Dati.SolDurata(i) = ModCedoGran.DurataCarico.Lunga
            Else
                m_mod.Dati.SolDurata(i) = ModCedoGran.DurataCarico.Media
            End If
            ' Here liscasno supplies the 1-based number after the case name, and liscasnr is a
            ' node index into m3d_nomnod.
            m_mod.Dati.SolNome(i) = _
                String.Format("Caso {0}-{1} Nodo {2}", _
                              ncas.nomcas_cas(liscasid(i)), _
                              liscasno(i) + 1, _
                              legstr.m3d_nomnod(liscasnr(i)))

        Next

        Return True

    End Function

    ''' <summary>
    ''' Resolves the macro-shell id to its shell list, sets the model description, and returns the
    ''' result of ImportaDaPrineraGusciGeometria for that list, so the level follows
    ''' MacroguscioQuotaZ.
    ''' </summary>
    Private Function ImportaDaPrineraMacroguscioGeometria(ByVal idmg As Int32, _
                                                         ByVal dp As EstDatiProgramma, _
                                                         ByVal opzd As OpzioniPrinera, _
                                                         ByVal eer As IErrAscoltatore _
                                                        ) As Boolean

        Dim ie As Int32 = 0
        Dim iind As Int32 = -1
        Dim ldif() As Int32

        ' Controllo dati

        If idmg < 0 Then
            eer.Errore("L'ID del macroguscio non è valido.")
            Return False
        End If

        ' Lettura della struttura
        Dim legstr As New LegStr
        legstr.legstr(dp.DirLavoro, "struttur.str", ie)
        If ie = 0 Then
            eer.Errore("Impossibile leggere il file struttura di PrineraWin.")
            Return False
        End If

        ' Trova l'indice numerico del macroguscio
        iind = EstPLeggi3D.AltelinCercaMacroguscioDaId(idmg, legstr)
        If iind < 0 Then
            eer.Errore("Nessun macroguscio ha l'ID specificato.")
            Return False
        End If

        ' trova i gusci del macroguscio
        ldif = EstPLeggi3D.AltelinListaGusciDaMacroguscio(iind, legstr)
        If ldif.Length <= 0 Then
            eer.Errore("Il macroguscio specificato è vuoto.")
            Return False
        End If

        ' Aggiorna la descrizione
        m_mod.Descrizione = EstPLeggi3D.AltelinDescrizioneMacroguscio(idmg)

        ' Importa la geometria macroguscio
        Return ImportaDaPrineraGusciGeometria(ldif, legstr, dp, opzd, eer)

    End Function

    ''' <summary>
    ''' Same lookups as the geometry import, with its own read of the structure file; the result is
    ''' that of ImportaDaPrineraGusciSollecitazioni for the shell list.
    ''' </summary>
    Private Function ImportaDaPrineraMacroguscioSollecitazioni(ByVal idmg As Int32, _
                                                              ByVal dp As EstDatiProgramma, _
                                                              ByVal opzd As OpzioniPrinera, _
                                                              ByVal eer As IErrAscoltatore _
                                                             ) As Boolean

        Dim ie As Int32 = 0
        Dim iind As Int32 = -1
        Dim ldif() As Int32

        ' Controllo dati

        If idmg < 0 Then
            eer.Errore("L'ID del macroguscio non è valido.")
            Return False
        End If

        ' Lettura della struttura
        Dim legstr As New LegStr
        legstr.legstr(dp.DirLavoro, "struttur.str", ie)
        If ie = 0 Then
            eer.Errore("Impossibile leggere il file struttura di PrineraWin.")
            Return False
        End If

        ' trova l'indice numerico del macroguscio
        iind = EstPLeggi3D.AltelinCercaMacroguscioDaId(idmg, legstr)
        If iind < 0 Then
            eer.Errore("Nessun macroguscio ha l'ID specificato.")
            Return False
        End If

        ' trova i gusci del macroguscio
        ldif = EstPLeggi3D.AltelinListaGusciDaMacroguscio(iind, legstr)
        If ldif.Length <= 0 Then
            eer.Errore("Il macroguscio specificato è vuoto.")
            Return False
        End If

        ' Importa sollecitazioni
        Return ImportaDaPrineraGusciSollecitazioni(ldif, legstr, dp, opzd, eer)

    End Function

    ''' <summary>
    ''' Fits the plan extent of the shells to a quadrilateral through AltelinIngombroGusci and turns
    ''' it into a rectangle: two adjacent sides give base and length, and averaged levels give
    ''' reference level and height. Serves both plain shell sets and macro-shells, with
    ''' MacroguscioQuotaZ in both cases.
    ''' </summary>
    Private Function ImportaDaPrineraGusciGeometria(ByVal indgus As IList(Of Int32), _
                                                   ByVal lst As LegStr, ByVal dp As EstDatiProgramma, _
                                                   ByVal opzd As OpzioniPrinera, _
                                                   ByVal eer As IErrAscoltatore _
                                                  ) As Boolean

        Dim ie As Int32
        Dim b, l As Double
        Dim spe As legSpe
        Dim h As Double

        Dim qua As G2dQuadrilatero


        ' Trova l'ingombro planimetrico dell'insieme
        ie = 0

        ' Controllo dati

        If indgus.Count <= 0 Then
            eer.Errore("L'insieme di gusci è vuoto.")
            Return False
        End If

        ' Leggi gli spessori
        spe = New legSpe
        spe.legspe(dp.DirLavoro, ie)
        If ie = 0 Then
            eer.Errore("Impossibile leggere il file spessori di PrineraWin.")
            Return False
        End If

        Dim zmax As Double = 0.0F
        Dim zneg As Double = 0.0F
        Dim zpos As Double = 0.0F
        Dim zmin As Double = 0.0F
        b = 0.0F
        l = 0.0F
        qua = Nothing

        ' Calcola l'ingombro planimetrico
        If Not EstPLeggi3D.AltelinIngombroGusci(indgus, lst, spe, _
                                              zneg, zmax, zmin, zpos, qua, _
                                              eer) Then
            ' AltelinIngombroGusci fills the four levels and qua; when it returns False, so does
            ' this method.
            Return False
        End If
        If zmax <= 0.0F Then
            ' A zmax of zero or below is reported as zero or negative thickness.
            eer.Errore("L'insieme di gusci ha spessore negativo o nullo.")
            Return False
        End If


        ' Sides from vertex 0 to 1 and from 1 to 2; lengths 3 and 5 become base 3 and length 5
        ' after the Min and Max below.
        b = G2d.DistanzaPuntoPunto(qua.Vertice(0), qua.Vertice(1))
        l = G2d.DistanzaPuntoPunto(qua.Vertice(1), qua.Vertice(2))
        If b <= 0.0F OrElse l <= 0.0F Then
            eer.Errore("L'insieme di gusci ha base o lunghezza negativa o nulla.")
            Return False
        End If

        ' z0 is the mean of zpos and zmin, and h the mean of zmax and zneg; zpos -1.0, zmin -1.4,
        ' zmax 0.5 and zneg 0.3 give z0 -1.2 and h 0.4.
        Dim z0 As Double = (zpos + zmin) * 0.5F

        h = (zmax + zneg) * 0.5F

        ' Aggiorna i parametri della fondazione
        Select Case opzd.MacroguscioQuotaZ
            ' Level rule as for nodes, taken from z0 and h; with the numbers above, mode 2 gives
            ' -1.6.
            Case 1
                m_mod.Dati.FonZ0 = z0 - 0.5 * h
            Case 2
                m_mod.Dati.FonZ0 = z0 - h
            Case 3
                m_mod.Dati.FonZ0 = z0 - h + opzd.MacroguscioDeltaZ
            Case Else
                m_mod.Dati.FonZ0 = z0
        End Select
        ' ... importa la geometria rettangolare
        m_mod.Dati.FonX0 = 0.0F
        m_mod.Dati.FonRetBase = Math.Min(b, l)
        m_mod.Dati.FonRetLunghezza = Math.Max(b, l)
        m_mod.Dati.FonAltezza = h
        m_mod.Dati.FonForma = G2d.Forma.Rettangolo

        Return True


    End Function

    ''' <summary>
    ''' For each selected case, reads its displacement file and evaluates the shell set's pressure
    ''' resultant through AltelinPressioneGusci for every combination, about the plan centroid
    ''' raised to zmax. It keeps the combination with the largest positive NorZ, and kept cases
    ''' replace the existing loads, named after case and combination.
    ''' </summary>
    Private Function ImportaDaPrineraGusciSollecitazioni(ByVal indgus As IList(Of Int32), _
                                                        ByVal lst As LegStr, _
                                                        ByVal dp As EstDatiProgramma, _
                                                        ByVal opzd As OpzioniPrinera, _
                                                        ByVal eer As IErrAscoltatore _
                                                       ) As Boolean

        Dim ie As Int32
        Dim ncas As LegCas
        Dim spe As legSpe

        ' Sollecitazione
        Dim liscasid As New List(Of Int32)
        Dim liscasno As New List(Of Int32)
        Dim liscasnr As New List(Of Double)


        ' calcola il baricentro
        Dim zmin, zmax, ltot, btot As Double
        Dim qua As G2dQuadrilatero = Nothing
        Dim bari2 As G2dPunto
        Dim bari3 As G3dPunto
        ie = 0

        ' Controllo dati

        If indgus.Count <= 0 Then
            eer.Errore("L'insieme di gusci è vuoto.")
            Return False
        End If

        ' Carica dati di geometria

        ' Leggi gli spessori
        spe = New legSpe
        spe.legspe(dp.DirLavoro, ie)
        If ie = 0 Then
            eer.Errore("Impossibile leggere il file spessori di PrineraWin.")
            Return False
        End If

        zmax = 0.0F
        zmin = 0.0F
        ltot = 0.0F
        btot = 0.0F
        qua = Nothing

        ' Calcola l'ingombro planimetrico
        If Not EstPLeggi3D.AltelinIngombroGusci(indgus, lst, spe, _
                                              zmin, zmax, ltot, btot, qua, _
                                              eer) Then
            ' Only qua and the value returned in zmax feed the steps below.
            Return False
        End If

        ' Baricentro a z superiore
        bari2 = qua.Baricentro
        ' The resultant is taken about this point: the centroid of qua at height zmax.
        bari3 = New G3dPunto(bari2.x, bari2.y, zmax)

        ' Importa sollecitazione

        ncas = New LegCas
        ncas.legcas(dp.DirLavoro, "", ie)
        If ie = 0 Then
            eer.Errore("Impossibile leggere il file casi di PrineraWin.")
            Return False
        End If

        ' Riempie gli array con i dati di sollecitazione più gravosa per ogni caso
        Dim lcsq As Int32()
        Dim lcsp As Int32()
        Dim lcqp As Int32()
        Dim lsp As legspo

        ' Ricerca della combinazione più sfavorevole dalle reazioni vincolari
        ' rara
        If opzd.ImportaSollRara Then
            lcsq = EstPLeggi3D.AltelinListaCasiDaTipo("rara", ncas)
            If lcsq IsNot Nothing AndAlso lcsq.Length > 0 Then
                lsp = New legspo
                For isol = 0 To lcsq.Length - 1
                    lsp.f(dp.DirLavoro, 1, ncas.nomcas_cas(lcsq(isol)), ie)
                    ' A missing displacement file for any case ends the whole import; the message
                    ' names the case.
                    If ie = 0 Then
                        eer.Errore(String.Format("Impossibile leggere il file spostamenti " + _
                                                 "di PrineraWin (caso {0}).", _
                                                 ncas.nomcas_cas(lcsq(isol))))
                        Return False
                    End If
                    Dim dir As Int32 = -1

                    ' Estrae la pressione maggiore
                    Dim pmax As Double = 0.0F
                    ' Combinations run from 0 to nroses - 1 of the file just read.
                    For ises = 0 To lsp.nroses - 1
                        Dim nrx As SdcSestettoSol = _
                            EstPLeggi3D.AltelinPressioneGusci(indgus, lcsq(isol), ises, _
                                                            lst, spe, lsp, bari3, eer)
                        ' A Nothing resultant ends the import; this message gives the 1-based case
                        ' index, not the case name.
                        If nrx Is Nothing Then
                            eer.Errore(String.Format("Impossibile calcolare " + _
                                                     "la risultante delle pressioni " + _
                                                     "dell'insieme di gusci " + _
                                                     "(caso {0}).", lcsq(isol) + 1))
                            Return False
                        End If
                        ' pmax starts at 0, so only a positive NorZ wins; values 3, 9 and -2 leave
                        ' dir 1 and pmax 9.
                        If nrx.NorZ > pmax Then
                            dir = ises
                            pmax = nrx.NorZ
                        End If
                    Next

                    ' Cases without positive pressure are dropped, so the three lists stay
                    ' aligned.
                    If dir >= 0 AndAlso pmax > 0.0F Then
                        liscasid.Add(lcsq(isol))
                        liscasno.Add(dir)
                        liscasnr.Add(pmax)
                    End If
                Next
            End If
        End If
        ' frequente
        If opzd.ImportaSollFreq Then
            ' Same scan over "freq" cases; they end up as Media loads below.
            lcsp = EstPLeggi3D.AltelinListaCasiDaTipo("freq", ncas)
            If lcsp IsNot Nothing AndAlso lcsp.Length > 0 Then
                lsp = New legspo
                For isol = 0 To lcsp.Length - 1
                    lsp.f(dp.DirLavoro, 1, ncas.nomcas_cas(lcsp(isol)), ie)
                    If ie = 0 Then
                        eer.Errore(String.Format("Impossibile leggere il file spostamenti " + _
                                                 "di PrineraWin (caso {0}).", _
                                                 ncas.nomcas_cas(lcsp(isol))))
                        Return False
                    End If
                    Dim dir As Int32 = -1

                    ' Estrae la pressione maggiore
                    Dim pmax As Double = 0.0F
                    For ises = 0 To lsp.nroses - 1
                        Dim nrx As SdcSestettoSol = _
                            EstPLeggi3D.AltelinPressioneGusci(indgus, lcsp(isol), ises, _
                                                            lst, spe, lsp, bari3, eer)
                        If nrx Is Nothing Then
                            eer.Errore(String.Format("Impossibile calcolare " + _
                                                     "la risultante delle pressioni " + _
                                                     "dell'insieme di gusci " + _
                                                     "(caso {0}).", lcsp(isol) + 1))
                            Return False
                        End If
                        If nrx.NorZ > pmax Then
                            dir = ises
                            pmax = nrx.NorZ
                        End If
                    Next

                    If dir >= 0 AndAlso pmax > 0.0F Then
                        liscasid.Add(lcsp(isol))
                        liscasno.Add(dir)
                        liscasnr.Add(pmax)
                    End If
                Next
            End If
        End If
        ' quasi permanente
        If opzd.ImportaSollQPerm Then
            ' Same scan over "qperm" cases; they end up as Lunga loads below.
            lcqp = EstPLeggi3D.AltelinListaCasiDaTipo("qperm", ncas)
            If lcqp IsNot Nothing AndAlso lcqp.Length > 0 Then
                lsp = New legspo
                For isol = 0 To lcqp.Length - 1
                    lsp.f(dp.DirLavoro, 1, ncas.nomcas_cas(lcqp(isol)), ie)
                    If ie = 0 Then
                        eer.Errore(String.Format("Impossibile leggere il file spostamenti " + _
                                                 "di PrineraWin (caso {0}).", _
                                                 ncas.nomcas_cas(lcqp(isol))))
                        Return False
                    End If
                    Dim dir As Int32 = -1

                    ' Estrae la pressione maggiore
                    Dim pmax As Double = 0.0F
                    For ises = 0 To lsp.nroses - 1
                        Dim nrx As SdcSestettoSol = _
                            EstPLeggi3D.AltelinPressioneGusci(indgus, lcqp(isol), ises, _
                                                            lst, spe, lsp, bari3, eer)
                        If nrx Is Nothing Then
                            eer.Errore(String.Format("Impossibile calcolare " + _
                                                     "la risultante delle pressioni " + _
                                                     "dell'insieme di gusci " + _
                                                     "(caso {0}).", lcqp(isol) + 1))
                            Return False
                        End If
                        If nrx.NorZ > pmax Then
                            dir = ises
                            pmax = nrx.NorZ
                        End If
                    Next

                    If dir >= 0 AndAlso pmax > 0.0F Then
                        liscasid.Add(lcqp(isol))
                        liscasno.Add(dir)
                        liscasnr.Add(pmax)
                    End If
                Next
            End If
        End If

        ' Controllo finale

        If liscasid.Count <= 0 Then
            eer.Errore("Non sono stati trovati casi di carico adatti.")
            Return False
        End If

        ' Elimina dati esistenti
        m_mod.Dati.SolNumero = 0

        ' Importazione dei dati e controllo, solo gli sforzi di compressione sono buoni
        Dim pcas As Double

        ' Imposta dati nell'applicazione
        For i = 0 To liscasid.Count - 1

            ' Importa condizioni
            pcas = liscasnr(i)
            ' The resultant becomes the load directly, without the length and width scaling of the
            ' beam import.
            m_mod.Dati.SolAggiungi(pcas)
            If EstPLeggi3D.AltelinCasoTipo(liscasid(i), "rara", ncas) Then
                m_mod.Dati.SolDurata(i) = ModCedoGran.DurataCarico.Breve
            ElseIf EstPLeggi3D.AltelinCasoTipo(liscasid(i), "qperm", ncas) Then
                m_mod.Dati.SolDurata(i) = ModCedoGran.DurataCarico.Lunga
            Else
                m_mod.Dati.SolDurata(i) = ModCedoGran.DurataCarico.Media
            End If
            ' The label gives case name and 1-based combination: combination 1 of case C2 gives
            ' "Caso C2-2".
            m_mod.Dati.SolNome(i) = _
                String.Format("Caso {0}-{1}", _
                              ncas.nomcas_cas(liscasid(i)), _
                              liscasno(i) + 1)

        Next

        Return True

    End Function

    ''' <summary>
    ''' Assegna le verifiche e il metodo di calcolo in base ai casi di sollecitazione importati.
    ''' </summary>
    Private Function AssegnaDaPrineraVerificheCasi(ByVal opzd As OpzioniPrinera, _
                                                 ByVal eer As IErrAscoltatore _
                                                ) As Boolean

        ' Casi di sollecitazione

        ' Calcolo automatico del tipo verifica in CedoGran
        ' NOTA: 
        ' - Se la sollecitazione e` di tipo rara viene attivata la verifica di cedimento immediato
        ' - Se la sollecitazione e` di tipo freq viene attivata la verifica del cedimento immediato e lungo termine
        ' - Se la sollecitazione e` di tipo qperm viene attivata la verifica di cedimento a lungo termine
        m_mod.Dati.InterpolaDatiProve = True
        ' Nothing is the enum's zero value, so no flag is set. Each load then adds its flags:
        ' Breve adds immediate, Media adds both, Lunga adds long-term. One Breve and one Lunga
        ' load give both flags.
        m_mod.Dati.TipoVerifica = Nothing
        For i = 0 To m_mod.Dati.SolNumero - 1
            Select Case m_mod.Dati.SolDurata(i)
                Case ModCedoGran.DurataCarico.Breve
                    m_mod.Dati.TipoVerifica = m_mod.Dati.TipoVerifica Or ModCedoGranDati.ModTipoVerifica.CedimentoImmediato
                Case ModCedoGran.DurataCarico.Media
                    m_mod.Dati.TipoVerifica = m_mod.Dati.TipoVerifica Or ModCedoGranDati.ModTipoVerifica.CedimentoImmediato
                    m_mod.Dati.TipoVerifica = m_mod.Dati.TipoVerifica Or ModCedoGranDati.ModTipoVerifica.CedimentoALungoTermine
                Case ModCedoGran.DurataCarico.Lunga
                    m_mod.Dati.TipoVerifica = m_mod.Dati.TipoVerifica Or ModCedoGranDati.ModTipoVerifica.CedimentoALungoTermine
            End Select
        Next
        If m_mod.Dati.TipoVerifica = Nothing Then
            ' With no loads, or only durations outside the three cases, the immediate check is set
            ' alone.
            m_mod.Dati.TipoVerifica = ModCedoGranDati.ModTipoVerifica.CedimentoImmediato
        End If

        ' Metodo di calcolo dei cedimenti

        Select Case opzd.MetodoCalcolo

            Case OpzioniPrinera.MetodoCalcoloCedimenti.ProvaSPT

                ' For ProvaSPT, Schmertmann alone is enabled through UsaMetodoSolo.
                m_mod.Dati.UsaMetodoSolo(ModCedoGran.ModMetodo.Schmertmann)

            ' For ProvaCPT no method setting changes, so the methods already enabled in the model
            ' stay as they were.
            Case OpzioniPrinera.MetodoCalcoloCedimenti.ProvaCPT

                ' ModCedoGran.ModMetodo has no Terzaghi-Peck method to compute.
                ' m_mod.Dati.UsaMetodoSolo(ModCedoGran.ModMetodo.MetodoTerzaghiPeck)

            Case Else

                ' Un Metodo basato su Prove SPT e CPT
                ' ModCedoGran.ModMetodo has no Terzaghi-Peck method to compute.
                ' m_mod.Dati.UsaMetodo(ModCedoGran.ModMetodo.MetodoTerzaghiPeck) = True
                m_mod.Dati.UsaMetodo(ModCedoGran.ModMetodo.Schmertmann) = True
                ' In every other case Schmertmann is switched on and BurlandBurbidge off; other
                ' methods keep their setting.
                m_mod.Dati.UsaMetodo(ModCedoGran.ModMetodo.BurlandBurbidge) = False
        End Select

        ' Pone i valori di default per le verifiche
        m_mod.Dati.MetBurApplicaFh = False
        ' These values are written on every call, replacing user settings each time an import or
        ' load refresh runs.
        m_mod.Dati.MetBurApplicaFs = True
        m_mod.Dati.MetBurApplicaFt = True
        m_mod.Dati.MetBurApplicaFtAnni = 30.0F
        m_mod.Dati.MetBurApplicaTerzaghiPeck = False
        m_mod.Dati.MetBurCarichiCiclici = False
        m_mod.Dati.MetSchApplicaC2 = True
        m_mod.Dati.MetSchApplicaC2Anni = 30.0F
        m_mod.Dati.MetSchRiduzioneOC = 2.0F
        m_mod.Dati.MetSchPasso = 5.0F

        ' Returns True on every path.
        Return True

    End Function

#End Region 'Metodi: Privati: Funzioni per la lettura dei dati da PrineraWin

#End Region 'Metodi: Privati

#Region "Operatori"

    '''-------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Crea un duplicato dell'oggetto di database.
    ''' </summary>
    '''-------------------------------------------------------------------------------------------
    Private Function ICloneable_Clone() As Object _
        Implements System.ICloneable.Clone

        Return Clone()

    End Function 'Clone

    Public Function Clone() As DBCedoGran

        ' Both clone entry points end in the copy constructor, which copies model and user data
        ' through their own Clone methods.
        Return New DBCedoGran(Me)

    End Function 'Clone

    ''' <summary>
    ''' Compara l'oggetto di database corrente con un'altro di tipo qualunque.
    ''' </summary>
    ''' <param name="obj">Oggetto da comparare.</param>
    ''' <returns>Vero se i due oggetti sono uguali.</returns>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        ' Equality is by content: model and user data are compared through Object.Equals, which
        ' calls their own Equals and treats two Nothing parts as equal.
        Dim confr As DBCedoGran

        ' Controlla che l'oggetto non sia nullo.
        If obj Is Nothing Then
            Return False
        End If

        ' Controlla che il tipo degli oggetti sia lo stesso.
        If Not TypeOf obj Is DBCedoGran Then
            Return False
        End If

        ' Effettua il confronto solo su DBCedoGran.
        confr = CType(obj, DBCedoGran)
        If Not Object.Equals(Me.m_mod, confr.m_mod) Then
            Return False
        End If
        If Not Object.Equals(Me.m_du, confr.m_du) Then
            Return False
        End If

        Return True

    End Function 'Equals

    Public Shared Operator =(ByVal a As DBCedoGran, ByVal b As DBCedoGran) As Boolean

        ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
        ' False.
        If a Is Nothing Then
            Return b Is Nothing
        End If

        ' a.Equals gives False when b is Nothing, so a Nothing on one side only is never equal.
        Return a.Equals(b)

    End Operator 'Operator =

    Public Shared Operator <>(ByVal a As DBCedoGran, ByVal b As DBCedoGran) As Boolean

        ' Defined through =, so the two operators always give opposite answers.
        Return Not (a = b)

    End Operator 'Operator <>

#End Region 'Operatori

    ''' <summary>
    ''' Options for importing from PrineraWin. The defaults import only quasi-permanent loads, use
    ''' both SPT and CPT, and place only beams with height mode 1.
    ''' </summary>
    <Serializable()> Public NotInheritable Class OpzioniPrinera

        ''' <summary>
        ''' Case-type flags read by the import routines: "rara" cases become Breve loads, "freq"
        ''' cases Media, "qperm" cases Lunga, and cases of an unselected type are skipped.
        ''' </summary>
        Private m_imp_rara As Boolean
        Private m_imp_freq As Boolean
        Private m_imp_qper As Boolean
        Private m_imp_mcal As MetodoCalcoloCedimenti
        ''' <summary>
        ''' Level modes for node, beam and shell footings: 1, 2 or 3 choose how the footing level is
        ''' derived from the element level and height, and any other value keeps the element level.
        ''' </summary>
        Private m_nod_qz As Int32
        Private m_tra_qz As Int32
        Private m_gus_qz As Int32
        ''' <summary>
        ''' Offsets added to the level only when the matching mode is 3.
        ''' </summary>
        Private m_nod_sqz As Double
        Private m_tra_sqz As Double
        Private m_gus_sqz As Double

        ''' <summary>
        ''' Node and shell modes start at 0, which keeps the element level; the beam mode starts at
        ''' 1, which sets the footing half its height below the first member's lower end.
        ''' </summary>
        Public Sub New()
            m_imp_rara = False
            m_imp_freq = False
            m_imp_qper = True
            m_imp_mcal = MetodoCalcoloCedimenti.ProveSPTeCPT
            m_nod_qz = 0
            m_tra_qz = 1
            m_gus_qz = 0
            m_nod_sqz = 0
            m_tra_sqz = 0
            m_gus_sqz = 0
        End Sub

        ''' <summary>
        ''' Read only in AssegnaDaPrineraVerificheCasi. ProvaSPT enables Schmertmann alone, ProvaCPT
        ''' leaves the methods unchanged, and ProveSPTeCPT or any other value enables Schmertmann
        ''' and disables BurlandBurbidge.
        ''' </summary>
        Public Enum MetodoCalcoloCedimenti
            ProveSPTeCPT = 0
            ProvaSPT = 1
            ProvaCPT = 2
        End Enum

        ''' <summary>
        ''' Importazione delle sollecitazioni rare
        ''' </summary>
        ''' <value>Vero per importare le sollecitazioni rare.</value>
        ''' <returns>Vero per importare le sollecitazioni rare.</returns>
        Public Property ImportaSollRara() As Boolean
            Get
                Return Me.m_imp_rara
            End Get
            Set(ByVal value As Boolean)
                Me.m_imp_rara = value
            End Set
        End Property

        ''' <summary>
        ''' Importazione delle sollecitazioni frequenti
        ''' </summary>
        ''' <value>Vero per importare le sollecitazioni frequenti.</value>
        ''' <returns>Vero per importare le sollecitazioni frequenti.</returns>
        Public Property ImportaSollFreq() As Boolean
            Get
                Return Me.m_imp_freq
            End Get
            Set(ByVal value As Boolean)
                Me.m_imp_freq = value
            End Set
        End Property

        ''' <summary>
        ''' Importazione delle sollecitazioni quasipermanenti
        ''' </summary>
        ''' <value>Vero per importare le sollecitazioni quasipermanenti.</value>
        ''' <returns>Vero per importare le sollecitazioni quasipermanenti.</returns>
        Public Property ImportaSollQPerm() As Boolean
            Get
                Return Me.m_imp_qper
            End Get
            Set(ByVal value As Boolean)
                Me.m_imp_qper = value
            End Set
        End Property

        ''' <summary>
        ''' Imposta il metodo di calcolo
        ''' </summary>
        ''' <value>Impostato a ProvaSPT per importare solo i dati delle prove SPT,
        ''' a ProvaCPT per importare solo i dati delle prove CPT e a ProveSPTeCPT
        ''' per importare i dati di entrambe le prove.</value>
        ''' <returns>Tipo di metodo.</returns>
        Public Property MetodoCalcolo() As MetodoCalcoloCedimenti
            Get
                Return Me.m_imp_mcal
            End Get
            Set(ByVal value As MetodoCalcoloCedimenti)
                Me.m_imp_mcal = value
            End Set
        End Property

        ''' <summary>
        ''' Level mode for node footings, read by ImportaDaPrineraNodoGeometria against the z of the
        ''' node's point.
        ''' </summary>
        Public Property NodoQuotaZ() As Int32
            Get
                Return Me.m_nod_qz
            End Get
            Set(ByVal value As Int32)
                Me.m_nod_qz = value
            End Set
        End Property

        ''' <summary>
        ''' Level mode for beam footings, read by ImportaDaPrineraTravataGeometria against zneg, the
        ''' lower end of the first member.
        ''' </summary>
        Public Property TravataQuotaZ() As Int32
            Get
                Return Me.m_tra_qz
            End Get
            Set(ByVal value As Int32)
                Me.m_tra_qz = value
            End Set
        End Property

        ''' <summary>
        ''' Level mode read by ImportaDaPrineraGusciGeometria, so it serves both macro-shells and
        ''' plain shell sets.
        ''' </summary>
        Public Property MacroguscioQuotaZ() As Int32
            Get
                Return Me.m_gus_qz
            End Get
            Set(ByVal value As Int32)
                Me.m_gus_qz = value
            End Set
        End Property

        ''' <summary>
        ''' Offset added to a node footing level only when NodoQuotaZ is 3.
        ''' </summary>
        Public Property NodoDeltaZ() As Double
            Get
                Return Me.m_nod_sqz
            End Get
            Set(ByVal value As Double)
                Me.m_nod_sqz = value
            End Set
        End Property

        ''' <summary>
        ''' Offset added to a beam footing level only when TravataQuotaZ is 3.
        ''' </summary>
        Public Property TravataDeltaZ() As Double
            Get
                Return Me.m_tra_sqz
            End Get
            Set(ByVal value As Double)
                Me.m_tra_sqz = value
            End Set
        End Property

        ''' <summary>
        ''' Offset added to a shell or macro-shell footing level only when MacroguscioQuotaZ is 3.
        ''' </summary>
        Public Property MacroguscioDeltaZ() As Double
            Get
                Return Me.m_gus_sqz
            End Get
            Set(ByVal value As Double)
                Me.m_gus_sqz = value
            End Set
        End Property

    End Class

End Class 'DBCedoGran

End Namespace
