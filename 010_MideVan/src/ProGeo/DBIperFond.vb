' Builds a foundation-check model from the output files of an external structural analysis and
' saves it with its reports. DBIperFond pairs a ModIperFond model with a DatiIperFond record of
' where the data came from, and passes both to ModelSalvaXML and ModelApriXML. Each public
' ImportaDaPrinera* method reads the structure, constraint, section, thickness and load-case files
' in dp.DirLavoro. It then fills, in this order, the rectangular footprint, the load cases with
' their sextets, the soil layers and the checks for every case. The stored origin and IDs let
' ImportaDaPrineraSollecitazioni later reload only the loads of the same element. The nested
' OpzioniPrinera class holds the elevation, subgrade and case-group choices that steer every
' import.
Imports MideVan.Geo
Imports MideVan.G2d
Imports MideVan.G3d
Imports MideVan.UMis
Imports MideVan.NorNTC17gen18
Imports MideVan.Err
Imports MideVan.App
Imports MideVan.AppMod
Imports MideVan.AppSalvaFile
Imports MideVan.Model
Imports MideVan.ModModello
Imports MideVan.ModDati

Namespace ProGeo

    ''' <summary>
    ''' Both fields belong to the serialized state, so ModIperFond and DatiIperFond must be
    ''' serializable too for an instance to be serialized. The class is sealed, so the TypeOf test
    ''' in Equals only ever meets DBIperFond itself. The private s_nome constant is passed both when
    ''' saving and when opening, so a file written by SalvaFile or SalvaTutto is read back by
    ''' ApriFile under the same tag.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class DBIperFond
        Implements ICloneable

        ''' <summary>
        ''' "DorriLin"
        ''' </summary>
        Private Const s_nome As String = "DorriLin"

        ''' <summary>
        ''' Il modello e le opzioni di analisi per le iperstrutture
        ''' </summary>
        ''' <remarks></remarks>
        Private m_mod As ModIperFond
        ''' <summary>
        ''' Origin record of the model data: Origine, the node name or the travata, macroguscio or
        ''' gusci IDs, the travata description and OriDwDescFile. ImportaDaPrineraSollecitazioni
        ''' reads the origin and IDs to know which element to reload, and SalvaTutto builds its
        ''' output file names from OriDwDescFile. It is saved and opened together with m_mod.
        ''' </summary>
        Private m_du As DatiIperFond

        ''' <summary>
        ''' The parameterless constructor starts from a new model and a new origin record. The other
        ''' constructors store the objects they receive as references, and only the copy constructor
        ''' asks for copies.
        ''' </summary>
        Public Sub New()
            Me.m_mod = New ModIperFond()
            Me.m_du = New DatiIperFond()
        End Sub
        ''' <summary>
        ''' The caller's model instance is shared, not copied; only the origin record is new, so no
        ''' element is recorded as the source yet.
        ''' </summary>
        Public Sub New(ByVal m As ModIperFond)
            Me.New(m, New DatiIperFond())
        End Sub
        ''' <summary>
        ''' Both references are kept exactly as given, so changes made through this object are seen
        ''' by anyone else holding m or du. Neither argument is checked for Nothing here.
        ''' </summary>
        Public Sub New(ByVal m As ModIperFond, ByVal du As DatiIperFond)
            Me.m_mod = m
            Me.m_du = du
        End Sub
        ''' <summary>
        ''' Copy constructor behind Clone: the model goes through its untyped Clone and a DirectCast
        ''' back to ModIperFond, the origin record through its own typed Clone. The copy therefore
        ''' holds whatever objects those Clone calls return instead of db's references. db itself
        ''' must not be Nothing.
        ''' </summary>
        Public Sub New(ByVal db As DBIperFond)
            Me.m_mod = DirectCast(db.m_mod.Clone(), ModIperFond)
            Me.m_du = db.m_du.Clone()
        End Sub

        ''' <summary>
        ''' Returns and replaces the live model reference. Every import method writes through
        ''' m_mod.Dati, so a caller holding the returned object sees those changes, and setting a
        ''' new model redirects all later imports and saves.
        ''' </summary>
        Public Property Modello() As ModIperFond
            Get
                Return Me.m_mod
            End Get
            Set(ByVal value As ModIperFond)
                Me.m_mod = value
            End Set
        End Property
        ''' <summary>
        ''' Returns and replaces the live origin record. Replacing it changes which element
        ''' ImportaDaPrineraSollecitazioni reloads and which name SalvaTutto uses.
        ''' </summary>
        Public Property Dati() As DatiIperFond
            Get
                Return Me.m_du
            End Get
            Set(ByVal value As DatiIperFond)
                Me.m_du = value
            End Set
        End Property

        '** Metodi pubblici 
        Public Sub SalvaFile(ByVal fn As String, ByVal dp As EstDatiProgramma)
            ' Plain save: model, s_nome tag, program release and origin record, with Nothing in
            ' the slot where SalvaTutto passes its InfoEsploraProgetto record. No analysis is run
            ' first.
            ModelSalvaXML(Me.m_mod, fn, s_nome, dp.Release, Nothing, Me.m_du)
        End Sub
        ''' <summary>
        ''' Writes the full output set: it runs the analysis, derives file names, fills an
        ''' InfoEsploraProgetto record, writes the RTF report, saves the XML model with that record
        ''' and finally writes a text report. The order matters: reports and check status need the
        ''' results of Calcola, and the record must be complete before ModelSalvaXML receives it.
        ''' </summary>
        Public Sub SalvaTutto(ByVal dp As EstDatiProgramma, ByVal sc As String, ByVal inif As String, ByVal estf As String)
            Dim ast As InfoEsploraProgetto
            Dim r As Model.IndicazioniRelazione
            Dim f, fx, fr, ftxt As String
            Dim rel As RelRelazione

            ' Runs the analysis so that CreaRelazione below reports current results. The Boolean
            ' result is not looked at here; TuttoVerificato calls Calcola once more while filling
            ' the record.
            Me.m_mod.Calcola()

            ' The base name is the origin description with a "cpo_" prefix. Example: OriDwDescFile
            ' "Plinto 3" gives "cpo_Plinto 3".
            Dim f0 As String = "cpo_" & Me.m_du.OriDwDescFile

            ' All four names start empty, and NomiFileSalvaTutto is the only code here that fills
            ' them.
            f = String.Empty
            fx = String.Empty
            fr = String.Empty
            ftxt = String.Empty

            ' First naming pass, with the flag False and an empty string. The values it leaves in
            ' f, fr and ftxt are the ones copied into the InfoEsploraProgetto record just below.
            dp.NomiFileSalvaTutto(f0, inif, estf, "rtf", Nothing, False, String.Empty, f, fx, fr, ftxt)

            ast = New InfoEsploraProgetto()
            ast.DirLavoro = f
            ast.NomeFileRelazione = fr
            ast.NomeFileDisegno = ftxt
            ' TuttoVerificato answers Nothing when no case asks for any check. The two-argument If
            ' turns that Nothing into False, so the record holds True only when the analysis ran
            ' and every check group passed.
            ast.Verificato = If(TuttoVerificato(), False)

            ' Second naming pass, with the flag True and the sc string. The names it leaves in fx
            ' and fr are the targets of the RTF report and the XML file below.
            dp.NomiFileSalvaTutto(f0, inif, estf, "rtf", Nothing, True, sc, f, fx, fr, ftxt)

            ' The report settings carry the unit conventions from dp. The same r object is reused
            ' for the text report, so both reports share those conventions.
            r = New Model.IndicazioniRelazione()
            r.UMConvenzioni = dp.UnitaMisura
            rel = Me.m_mod.CreaRelazione(r)

            ' The RTF report is written from the relation built just above, before the model is
            ' saved and before the text report, which uses a second relation.
            RelGeneraRtf(rel, fr, False)
            ' Unlike SalvaFile, this save stores the InfoEsploraProgetto record alongside the
            ' model and the origin data.
            ModelSalvaXML(Me.m_mod, fx, s_nome, dp.Release, ast, Me.m_du)

            ' The text report's name is fr with its last three characters ("rtf") replaced by "txt".
            ' fr must have at least three characters, or Substring throws.
            Dim ftxtRis As String = fr.Substring(0, fr.Length - 3) & "txt"
            ' The text output gets its own relation, built with the extra True argument, rather
            ' than reusing the one written to RTF.
            rel = Me.m_mod.CreaRelazione(r, True)
            RelGeneraTxt(rel, ftxtRis, False)
        End Sub
        ''' <summary>
        ''' Three-state result. Nothing means every case has geotechnical behaviour Nessuno and
        ''' equilibrium check Nessuna, so there is nothing to verify. False means Calcola failed.
        ''' Otherwise the result is True only if all four result groups report every check passed.
        ''' Example: 5 cases with 5 Nessuno and 5 Nessuna gives Nothing; with 4 Nessuna the analysis
        ''' runs.
        ''' </summary>
        Public Function TuttoVerificato() As Boolean?
            If Me.m_mod.Dati.CasNumeroTipoVerificaGeo(Geo.Comportamento.Nessuno) = Me.m_mod.Dati.CasNumero AndAlso
               Me.m_mod.Dati.CasNumeroTipoVerificaEqu(ModIperFond.ModTipoVerificaEqu.Nessuna) = Me.m_mod.Dati.CasNumero Then
                Return Nothing
            End If

            ' Calcola runs the whole analysis again on every call. A failed run leaves no results
            ' to read, so it counts as not verified rather than unknown.
            If Not Me.m_mod.Calcola() Then
                Return False
            End If

            ' AndAlso stops at the first group that has a failed check, so the groups after it are
            ' not read.
            Return (Me.m_mod.Risultati.VerCapPorTutteSuperate AndAlso
                    Me.m_mod.Risultati.VerResScoTutteSuperate AndAlso
                    Me.m_mod.Risultati.VerEquRibTutteSuperate AndAlso
                    Me.m_mod.Risultati.VerEquSolTutteSuperate)
        End Function
        ''' <summary>
        ''' Opens a saved model into the existing m_mod. dp may be Nothing; then an empty release
        ''' string is passed.
        ''' </summary>
        Public Sub ApriFile(ByVal fn As String, ByVal dp As EstDatiProgramma)
            Dim sr As String = String.Empty

            If Not dp Is Nothing Then
                sr = dp.Release
            End If
            ' If reading fails, the origin record is replaced by a new DatiIperFond, which forgets
            ' any earlier import origin. m_mod is left in whatever state ModelApriXML left it.
            If Not ModelApriXML(Me.m_mod, fn, s_nome, sr, Me.m_du) Then
                Me.m_du = New DatiIperFond()
            End If
        End Sub
        ''' <summary>
        ''' Full import for the constrained node named nnod: geometry, then loads, then soil layers,
        ''' then the checks for each case. The order is required. The load step rebuilds the case
        ''' list, the default layer and the base-depth rule read the footprint set by the geometry
        ''' step, and the checks need both layers and cases. Origine and the node name are recorded
        ''' first and stay recorded even if the import then fails.
        ''' </summary>
        Public Function ImportaDaPrineraNodo(ByVal nnod As Integer, ByVal imst As Boolean, ByVal dp As EstDatiProgramma, ByVal opzd As OpzioniPrinera, ByVal eer As IErrAscoltatore) As Boolean
            Me.m_du.Origine = DatiIperFond.OrigineDati.NodoPrinera
            Me.m_du.OriDWNodoNome = nnod

            ' Checking of each entered value is switched off while many values that depend on each
            ' other are written. Every return path below sets it back to True, and any new exit
            ' must do the same.
            Me.m_mod.Dati.ControllaOgniDatoInserito = False

            '*** Importazione della geometria del nodo
            If Not ImportaDaPrineraNodoGeometria(nnod, dp, opzd, eer) Then
                Me.m_mod.Dati.ControllaOgniDatoInserito = True
                Return False
            End If

            '*** Importazione delle sollecitazioni del nodo
            If Not ImportaDaPrineraNodoSollecitazioni(nnod, dp, opzd, eer) Then
                Me.m_mod.Dati.ControllaOgniDatoInserito = True
                Return False
            End If

            '*** Importazione della stratigrafia
            Dim uds As CtlStratigrafia = Nothing

            ' imst asks dp for the locally predefined stratigraphy. If that call gives Nothing, or
            ' imst is False, the single default layer below is used instead.
            If imst Then
                uds = dp.CtlStratigrafiaPredefinitaLocale()
            End If

            If Not uds Is Nothing Then
                ' The layers are copied from the control. In this branch the water table is left
                ' as it was, while the default branch clears it with FalSvuota.
                Me.m_mod.Dati.StrCopiaDatiCtl(uds)
            Else
                '*** Carico la stratigrafia di default
                Me.m_mod.Dati.FalSvuota()
                Me.m_mod.Dati.StrSvuota()
                Me.m_mod.Dati.StrAggiungi()
                ' Default layer: it starts at the foundation centre elevation and ends twice the
                ' shorter rectangle side plus 300 below it. Example: centre z = 0 with sides 200
                ' and 150 gives Z1 = 0 - 300 - 300 = -600.
                Me.m_mod.Dati.StrZ0(0) = Me.m_mod.Dati.FonCentro.z
                Me.m_mod.Dati.StrZ1(0) = Me.m_mod.Dati.FonCentro.z - 2 * Math.Min(Me.m_mod.Dati.FonRetLatoX, Me.m_mod.Dati.FonRetLatoY) - 300.0
                Me.m_mod.Dati.StrTipo(0) = TipoTerreno.Terreno
                Me.m_mod.Dati.StrClasseTerreno(0) = GeoClasseTerreno.ClasseSabbiaMedia
                Me.m_mod.Dati.StrCoe(0) = 0.0
                ' Fixed values for the single default layer. The same block is repeated in the
                ' other three Importa* methods, so a change here must be made there too.
                Me.m_mod.Dati.StrFi(0) = 30.0
                Me.m_mod.Dati.StrSu(0) = 0.2
                Me.m_mod.Dati.StrQu(0) = 100.0
                Me.m_mod.Dati.StrGd(0) = 0.00185
                Me.m_mod.Dati.StrGt(0) = 0.00215
                Me.m_mod.Dati.StrNome(0) = "Sabbia"
            End If

            '*** Modifica, se necessario, la quota della base dell'ultimo strato
            If Me.m_mod.Dati.StrNumero > 0 Then
                Dim qz, lg As Double

                qz = Me.m_mod.Dati.FonCentro.z

                If Me.m_mod.Dati.FonSottofondoAltezza > 0.0 AndAlso Me.m_mod.Dati.FonSottofondoFuoriuscita > 0.0 Then
                    qz -= Me.m_mod.Dati.FonSottofondoAltezza
                End If

                lg = 0.0

                Select Case Me.m_mod.Dati.FonForma
                    Case Forma.Circolare
                        lg = Me.m_mod.Dati.FonCerDiametro
                    Case Forma.Rettangolare
                        lg = Math.Min(Me.m_mod.Dati.FonRetLatoX, Me.m_mod.Dati.FonRetLatoY)
                End Select

                qz -= 3.0 * lg

                ' The last layer's base is only ever lowered, never raised. Example: centre z = 0,
                ' subgrade 10 and 10, rectangle 200 x 150 gives qz = 0 - 10 - 450 = -460. A last
                ' layer ending at -300 is moved to -460; one ending at -600 is kept.
                If Me.m_mod.Dati.StrZ1(Me.m_mod.Dati.StrNumero - 1) > qz Then
                    Me.m_mod.Dati.StrZ1(Me.m_mod.Dati.StrNumero - 1) = qz
                End If
            End If

            '*** Importazione delle verifiche da eseguire per ognuno dei casi presenti
            If Not AssegnaDaPrineraVerificheCasi(opzd, eer) Then
                Me.m_mod.Dati.ControllaOgniDatoInserito = True
                Return False
            End If

            Me.m_mod.Dati.ControllaOgniDatoInserito = True
            Return True
        End Function
        ''' <summary>
        ''' Same sequence as the node import, for the travata with ID idtr. OriDWTravataDesc is
        ''' cleared first and filled again by the geometry step from the structure file, so a
        ''' failure before that point leaves it empty.
        ''' </summary>
        Public Function ImportaDaPrineraTravata(ByVal idtr As Integer, ByVal imst As Boolean, ByVal dp As EstDatiProgramma, ByVal opzd As OpzioniPrinera, ByVal eer As IErrAscoltatore) As Boolean
            Me.m_du.Origine = DatiIperFond.OrigineDati.TravataPrinera
            Me.m_du.OriDWTravataId = idtr
            Me.m_du.OriDWTravataDesc = String.Empty

            ' Switched off for the whole import and set back to True on each of the returns below.
            Me.m_mod.Dati.ControllaOgniDatoInserito = False

            '*** Importazione della geometria della travata
            If Not ImportaDaPrineraTravataGeometria(idtr, dp, opzd, eer) Then
                Me.m_mod.Dati.ControllaOgniDatoInserito = True
                Return False
            End If

            '*** Importazione delle sollecitazioni della travata
            If Not ImportaDaPrineraTravataSollecitazioni(idtr, dp, opzd, eer) Then
                Me.m_mod.Dati.ControllaOgniDatoInserito = True
                Return False
            End If

            '*** Importazione della stratigrafia
            Dim uds As CtlStratigrafia = Nothing

            ' Same stratigraphy choice as in ImportaDaPrineraNodo: predefined layers when asked
            ' for and available, otherwise one default layer.
            If imst Then
                uds = dp.CtlStratigrafiaPredefinitaLocale()
            End If

            If Not uds Is Nothing Then
                Me.m_mod.Dati.StrCopiaDatiCtl(uds)
            Else
                '*** Carico la stratigrafia di default
                Me.m_mod.Dati.FalSvuota()
                Me.m_mod.Dati.StrSvuota()
                Me.m_mod.Dati.StrAggiungi()
                Me.m_mod.Dati.StrZ0(0) = Me.m_mod.Dati.FonCentro.z
                ' For a travata FonRetLatoY holds the full length, so the default depth uses the
                ' smaller of width and length. Example: width 80, length 600 and centre z = -100
                ' give Z1 = -100 - 160 - 300 = -560.
                Me.m_mod.Dati.StrZ1(0) = Me.m_mod.Dati.FonCentro.z - 2 * Math.Min(Me.m_mod.Dati.FonRetLatoX, Me.m_mod.Dati.FonRetLatoY) - 300.0
                Me.m_mod.Dati.StrTipo(0) = TipoTerreno.Terreno
                Me.m_mod.Dati.StrClasseTerreno(0) = GeoClasseTerreno.ClasseSabbiaMedia
                Me.m_mod.Dati.StrCoe(0) = 0.0
                Me.m_mod.Dati.StrFi(0) = 30.0
                Me.m_mod.Dati.StrSu(0) = 0.2
                Me.m_mod.Dati.StrQu(0) = 100.0
                Me.m_mod.Dati.StrGd(0) = 0.00185
                Me.m_mod.Dati.StrGt(0) = 0.00215
                Me.m_mod.Dati.StrNome(0) = "Sabbia"
            End If

            '*** Modifica, se necessario, la quota della base dell'ultimo strato
            If Me.m_mod.Dati.StrNumero > 0 Then
                Dim qz, lg As Double

                qz = Me.m_mod.Dati.FonCentro.z

                If Me.m_mod.Dati.FonSottofondoAltezza > 0.0 AndAlso Me.m_mod.Dati.FonSottofondoFuoriuscita > 0.0 Then
                    qz -= Me.m_mod.Dati.FonSottofondoAltezza
                End If

                lg = 0.0

                Select Case Me.m_mod.Dati.FonForma
                    Case Forma.Circolare
                        lg = Me.m_mod.Dati.FonCerDiametro
                    Case Forma.Rettangolare
                        lg = Math.Min(Me.m_mod.Dati.FonRetLatoX, Me.m_mod.Dati.FonRetLatoY)
                End Select

                qz -= 3.0 * lg

                If Me.m_mod.Dati.StrZ1(Me.m_mod.Dati.StrNumero - 1) > qz Then
                    Me.m_mod.Dati.StrZ1(Me.m_mod.Dati.StrNumero - 1) = qz
                End If
            End If

            '*** Importazione delle verifiche da eseguire per ognuno dei casi presenti
            If Not AssegnaDaPrineraVerificheCasi(opzd, eer) Then
                Me.m_mod.Dati.ControllaOgniDatoInserito = True
                Return False
            End If

            Me.m_mod.Dati.ControllaOgniDatoInserito = True
            Return True
        End Function
        ''' <summary>
        ''' Same sequence for the macroguscio with ID idmg. The geometry step and the load step each
        ''' read the structure file again, turn the macroguscio into its list of gusci and pass that
        ''' list to the gusci importers.
        ''' </summary>
        Public Function ImportaDaPrineraMacroguscio(ByVal idmg As Integer, ByVal imst As Boolean, ByVal dp As EstDatiProgramma, ByVal opzd As OpzioniPrinera, ByVal eer As IErrAscoltatore) As Boolean
            Me.m_du.Origine = DatiIperFond.OrigineDati.MacroguscioPrinera
            Me.m_du.OriDWMacroguscioId = idmg

            ' Switched off for the import and restored on each return below.
            Me.m_mod.Dati.ControllaOgniDatoInserito = False

            '*** Importazione della geometria del macroguscio
            If Not ImportaDaPrineraMacroguscioGeometria(idmg, dp, opzd, eer) Then
                Me.m_mod.Dati.ControllaOgniDatoInserito = True
                Return False
            End If

            '*** Importazione delle sollecitazioni del macroguscio
            If Not ImportaDaPrineraMacroguscioSollecitazioni(idmg, dp, opzd, eer) Then
                Me.m_mod.Dati.ControllaOgniDatoInserito = True
                Return False
            End If

            '*** Importazione della stratigrafia
            Dim uds As CtlStratigrafia = Nothing

            If imst Then
                uds = dp.CtlStratigrafiaPredefinitaLocale()
            End If

            If Not uds Is Nothing Then
                Me.m_mod.Dati.StrCopiaDatiCtl(uds)
            Else
                '*** Carico la stratigrafia di default
                Me.m_mod.Dati.FalSvuota()
                Me.m_mod.Dati.StrSvuota()
                Me.m_mod.Dati.StrAggiungi()
                Me.m_mod.Dati.StrZ0(0) = Me.m_mod.Dati.FonCentro.z
                ' For a macroguscio the two rectangle sides are edge lengths of the bounding
                ' quadrilateral of its gusci, so the minimum taken here is over those edges.
                Me.m_mod.Dati.StrZ1(0) = Me.m_mod.Dati.FonCentro.z - 2 * Math.Min(Me.m_mod.Dati.FonRetLatoX, Me.m_mod.Dati.FonRetLatoY) - 300.0
                Me.m_mod.Dati.StrTipo(0) = TipoTerreno.Terreno
                Me.m_mod.Dati.StrClasseTerreno(0) = GeoClasseTerreno.ClasseSabbiaMedia
                Me.m_mod.Dati.StrCoe(0) = 0.0
                Me.m_mod.Dati.StrFi(0) = 30.0
                Me.m_mod.Dati.StrSu(0) = 0.2
                Me.m_mod.Dati.StrQu(0) = 100.0
                Me.m_mod.Dati.StrGd(0) = 0.00185
                Me.m_mod.Dati.StrGt(0) = 0.00215
                Me.m_mod.Dati.StrNome(0) = "Sabbia"
            End If

            '*** Modifica, se necessario, la quota della base dell'ultimo strato
            If Me.m_mod.Dati.StrNumero > 0 Then
                Dim qz, lg As Double

                qz = Me.m_mod.Dati.FonCentro.z

                If Me.m_mod.Dati.FonSottofondoAltezza > 0.0 AndAlso Me.m_mod.Dati.FonSottofondoFuoriuscita > 0.0 Then
                    qz -= Me.m_mod.Dati.FonSottofondoAltezza
                End If

                lg = 0.0

                Select Case Me.m_mod.Dati.FonForma
                    Case Forma.Circolare
                        lg = Me.m_mod.Dati.FonCerDiametro
                    Case Forma.Rettangolare
                        lg = Math.Min(Me.m_mod.Dati.FonRetLatoX, Me.m_mod.Dati.FonRetLatoY)
                End Select

                qz -= 3.0 * lg

                If Me.m_mod.Dati.StrZ1(Me.m_mod.Dati.StrNumero - 1) > qz Then
                    Me.m_mod.Dati.StrZ1(Me.m_mod.Dati.StrNumero - 1) = qz
                End If
            End If

            '*** Importazione delle verifiche da eseguire per ognuno dei casi presenti
            If Not AssegnaDaPrineraVerificheCasi(opzd, eer) Then
                Me.m_mod.Dati.ControllaOgniDatoInserito = True
                Return False
            End If

            ' Reached only when every step succeeded; value checking is switched back on before
            ' reporting success.
            Me.m_mod.Dati.ControllaOgniDatoInserito = True
            Return True
        End Function
        ''' <summary>
        ''' Imports a set of gusci given by ID. Unlike the other entry points it reads the structure
        ''' file itself, turns every ID into an index and hands both the indices and the structure
        ''' object to the geometry and load helpers, so those helpers do not read it again.
        ''' </summary>
        Public Function ImportaDaPrineraGusci(ByVal idgus() As Integer, ByVal imst As Boolean, ByVal dp As EstDatiProgramma, ByVal opzd As OpzioniPrinera, ByVal eer As IErrAscoltatore) As Boolean
            Dim ingus() As Integer
            Dim lst As p_leggi3D.LegStr
            Dim i3d As Integer = 0

            Me.m_du.Origine = DatiIperFond.OrigineDati.GusciPrinera
            ' The array reference itself is stored, so later changes to the caller's array also
            ' change the IDs that ImportaDaPrineraSollecitazioni looks up.
            Me.m_du.OriDWGusciId = idgus

            Me.m_mod.Dati.ControllaOgniDatoInserito = False

            ' An empty ID set is refused before any file is read; note that Origine and the IDs
            ' above are already recorded by then.
            If idgus.Length <= 0 Then
                eer.Errore("L'insieme di gusci è vuoto.", LivelloErrore.Normale)
                Me.m_mod.Dati.ControllaOgniDatoInserito = True
                Return False
            End If

            '*** Apertura del file struttura di PrineraWin
            lst = New p_leggi3D.LegStr()
            ' i3d is passed to each reader call in this file and tested afterwards, with 0 taken
            ' as a failed read, so it is reset to a failing value only by the reader itself.
            lst.legstr(dp.DirLavoro, "struttur.str", i3d, 1, 0)

            If i3d = 0 Then
                eer.Errore("Impossibile leggere il file struttura di PrineraWin.", LivelloErrore.Normale)
                Me.m_mod.Dati.ControllaOgniDatoInserito = True
                Return False
            End If

            '*** Cerca i gusci specificati
            ReDim ingus(idgus.Length - 1)

            ' Any unknown ID stops the whole import. The indices keep the order of idgus.
            For i As Integer = 0 To idgus.Length - 1
                ingus(i) = EstPLeggi3D.AltelinCercaGuscioDaNome(idgus(i), lst)

                If ingus(i) < 0 Then
                    eer.Errore("Nessun guscio ha l'ID specificato.", LivelloErrore.Normale)
                    Me.m_mod.Dati.ControllaOgniDatoInserito = True
                    Return False
                End If
            Next

            '*** Importazione della geometria dei gusci
            If Not ImportaDaPrineraGusciGeometria(ingus, lst, dp, opzd, eer) Then
                Me.m_mod.Dati.ControllaOgniDatoInserito = True
                Return False
            End If

            '*** Importazione delle sollecitazioni dei gusci
            If Not ImportaDaPrineraGusciSollecitazioni(ingus, lst, dp, opzd, eer) Then
                Me.m_mod.Dati.ControllaOgniDatoInserito = True
                Return False
            End If

            '*** Importazione della stratigrafia
            Dim uds As CtlStratigrafia = Nothing

            ' Same stratigraphy choice as the other imports.
            If imst Then
                uds = dp.CtlStratigrafiaPredefinitaLocale()
            End If

            If Not uds Is Nothing Then
                Me.m_mod.Dati.StrCopiaDatiCtl(uds)
            Else
                '*** Carico la stratigrafia di default
                Me.m_mod.Dati.FalSvuota()
                Me.m_mod.Dati.StrSvuota()
                Me.m_mod.Dati.StrAggiungi()
                Me.m_mod.Dati.StrZ0(0) = Me.m_mod.Dati.FonCentro.z
                ' Default layer as elsewhere; for gusci the two sides come from the bounding
                ' quadrilateral.
                Me.m_mod.Dati.StrZ1(0) = Me.m_mod.Dati.FonCentro.z - 2 * Math.Min(Me.m_mod.Dati.FonRetLatoX, Me.m_mod.Dati.FonRetLatoY) - 300.0
                Me.m_mod.Dati.StrTipo(0) = TipoTerreno.Terreno
                Me.m_mod.Dati.StrClasseTerreno(0) = GeoClasseTerreno.ClasseSabbiaMedia
                Me.m_mod.Dati.StrCoe(0) = 0.0
                Me.m_mod.Dati.StrFi(0) = 30.0
                Me.m_mod.Dati.StrSu(0) = 0.2
                Me.m_mod.Dati.StrQu(0) = 100.0
                Me.m_mod.Dati.StrGd(0) = 0.00185
                Me.m_mod.Dati.StrGt(0) = 0.00215
                Me.m_mod.Dati.StrNome(0) = "Sabbia"
            End If

            '*** Modifica, se necessario, la quota della base dell'ultimo strato
            If Me.m_mod.Dati.StrNumero > 0 Then
                Dim qz, lg As Double

                ' Same base-depth rule as the other imports.
                qz = Me.m_mod.Dati.FonCentro.z

                If Me.m_mod.Dati.FonSottofondoAltezza > 0.0 AndAlso Me.m_mod.Dati.FonSottofondoFuoriuscita > 0.0 Then
                    qz -= Me.m_mod.Dati.FonSottofondoAltezza
                End If

                lg = 0.0

                Select Case Me.m_mod.Dati.FonForma
                    Case Forma.Circolare
                        lg = Me.m_mod.Dati.FonCerDiametro
                    Case Forma.Rettangolare
                        lg = Math.Min(Me.m_mod.Dati.FonRetLatoX, Me.m_mod.Dati.FonRetLatoY)
                End Select

                qz -= 3.0 * lg

                If Me.m_mod.Dati.StrZ1(Me.m_mod.Dati.StrNumero - 1) > qz Then
                    Me.m_mod.Dati.StrZ1(Me.m_mod.Dati.StrNumero - 1) = qz
                End If
            End If

            '*** Importazione delle verifiche da eseguire per ognuno dei casi presenti
            If Not AssegnaDaPrineraVerificheCasi(opzd, eer) Then
                Me.m_mod.Dati.ControllaOgniDatoInserito = True
                Return False
            End If

            Me.m_mod.Dati.ControllaOgniDatoInserito = True
            Return True
        End Function
        ''' <summary>
        ''' Reloads only the loads of the element recorded by an earlier full import and then
        ''' assigns the checks again; geometry and stratigraphy stay as they are. Origine selects
        ''' the path and the stored node name or IDs are reused, so the element must still exist in
        ''' the current files of dp.DirLavoro.
        ''' </summary>
        Public Function ImportaDaPrineraSollecitazioni(ByVal dp As EstDatiProgramma, ByVal opzd As OpzioniPrinera, ByVal eer As IErrAscoltatore) As Boolean
            If Me.m_du.Origine <> DatiIperFond.OrigineDati.NodoPrinera AndAlso
               Me.m_du.Origine <> DatiIperFond.OrigineDati.TravataPrinera AndAlso
               Me.m_du.Origine <> DatiIperFond.OrigineDati.MacroguscioPrinera AndAlso
               Me.m_du.Origine <> DatiIperFond.OrigineDati.GusciPrinera Then
                ' Refused before anything is written, so value checking is still on and needs no
                ' restoring here.
                eer.Errore("Occorre importare i dati completi almeno una volta, prima di poter aggiornare le sollecitazioni.", LivelloErrore.Normale)
                Return False
            End If

            ' Switched off for the reload and restored on every return below.
            Me.m_mod.Dati.ControllaOgniDatoInserito = False

            ' Each branch calls the same private loader the full import used and then
            ' AssegnaDaPrineraVerificheCasi, because each loader builds the case list again from
            ' zero and the new cases need their checks.
            Select Case Me.m_du.Origine
                Case DatiIperFond.OrigineDati.NodoPrinera
                    If Not ImportaDaPrineraNodoSollecitazioni(Me.m_du.OriDWNodoNome, dp, opzd, eer) Then
                        Me.m_mod.Dati.ControllaOgniDatoInserito = True
                        Return False
                    End If

                    If Not AssegnaDaPrineraVerificheCasi(opzd, eer) Then
                        Me.m_mod.Dati.ControllaOgniDatoInserito = True
                        Return False
                    End If

                Case DatiIperFond.OrigineDati.TravataPrinera
                    If Not ImportaDaPrineraTravataSollecitazioni(Me.m_du.OriDWTravataId, dp, opzd, eer) Then
                        Me.m_mod.Dati.ControllaOgniDatoInserito = True
                        Return False
                    End If

                    If Not AssegnaDaPrineraVerificheCasi(opzd, eer) Then
                        Me.m_mod.Dati.ControllaOgniDatoInserito = True
                        Return False
                    End If

                Case DatiIperFond.OrigineDati.MacroguscioPrinera
                    If Not ImportaDaPrineraMacroguscioSollecitazioni(Me.m_du.OriDWMacroguscioId, dp, opzd, eer) Then
                        Me.m_mod.Dati.ControllaOgniDatoInserito = True
                        Return False
                    End If

                    If Not AssegnaDaPrineraVerificheCasi(opzd, eer) Then
                        Me.m_mod.Dati.ControllaOgniDatoInserito = True
                        Return False
                    End If

                ' Indices are not stored, only IDs, so the gusci path reads the structure file
                ' again and rebuilds the index list before calling the loader, which needs both.
                Case DatiIperFond.OrigineDati.GusciPrinera
                    Dim lst As New p_leggi3D.LegStr()
                    Dim i3d As Integer = 0

                    '*** Apertura del file struttura di PrineraWin
                    lst.legstr(dp.DirLavoro, "struttur.str", i3d, 1, 0)

                    If i3d = 0 Then
                        eer.Errore("Impossibile leggere il file struttura di PrineraWin.", LivelloErrore.Normale)
                        Me.m_mod.Dati.ControllaOgniDatoInserito = True
                        Return False
                    End If

                    '*** Cerca i gusci specificati
                    Dim ingus(Me.m_du.OriDWGusciId.Length - 1) As Integer
                    ' One slot per stored ID; any ID that is no longer found stops the reload.
                    For i As Integer = 0 To ingus.Length - 1
                        ingus(i) = EstPLeggi3D.AltelinCercaGuscioDaNome(Me.m_du.OriDWGusciId(i), lst)
                        If ingus(i) < 0 Then
                            eer.Errore("Nessun guscio ha l'ID specificato.", LivelloErrore.Normale)
                            Me.m_mod.Dati.ControllaOgniDatoInserito = True
                            Return False
                        End If
                    Next
                    '*** Importazione delle sollecitazioni
                    If Not ImportaDaPrineraGusciSollecitazioni(ingus, lst, dp, opzd, eer) Then
                        Me.m_mod.Dati.ControllaOgniDatoInserito = True
                        Return False
                    End If

                    If Not AssegnaDaPrineraVerificheCasi(opzd, eer) Then
                        Me.m_mod.Dati.ControllaOgniDatoInserito = True
                        Return False
                    End If
            End Select

            Me.m_mod.Dati.ControllaOgniDatoInserito = True
            Return True
        End Function

        '** Importazione da PrineraWin
        Private Function ImportaDaPrineraNodoGeometria(ByVal nnod As Integer, ByVal dp As EstDatiProgramma, ByVal opzd As OpzioniPrinera, ByVal eer As IErrAscoltatore) As Boolean
            ' Sets an unrotated rectangular footprint for node nnod from the structure and
            ' constraint files. The starting values come from the current model, so for a
            ' constraint type other than L or P the previous sides and height are kept and only
            ' elevation and offsets are written. It fails with a message on a negative name, an
            ' unreadable file, an unknown node, or constraint type L, which the message reports as
            ' unconstrained.
            Dim inod As Integer
            Dim lst As p_leggi3D.LegStr
            Dim lvi As p_leggi3D.LegVin
            Dim i3d As Integer = 0
            Dim qz, lx, ly, lz As Double
            Dim sx, sy As Double

            ' qz is always replaced below by the node elevation; lx, ly and lz keep the model's
            ' values unless the constraint type is P.
            qz = Me.m_mod.Dati.FonCentro.z
            lx = Me.m_mod.Dati.FonRetLatoX
            ly = Me.m_mod.Dati.FonRetLatoY
            lz = Me.m_mod.Dati.FonAltezza

            ' Plan offsets stay zero unless the constraint type is P.
            sx = 0.0
            sy = 0.0

            ' Node names are non-negative integers; a negative one is refused before any file is
            ' read.
            If nnod < 0 Then
                eer.Errore("Il nome del nodo non è valido.", LivelloErrore.Normale)
                Return False
            End If

            '*** Apertura del file struttura di PrineraWin
            lst = New p_leggi3D.LegStr()
            lst.legstr(dp.DirLavoro, "struttur.str", i3d, 1, 0)

            If i3d = 0 Then
                eer.Errore("Impossibile leggere il file struttura di PrineraWin.", LivelloErrore.Normale)
                Return False
            End If

            '*** Cerca il nodo specificato
            inod = EstPLeggi3D.AltelinCercaNodoDaNome(nnod, lst)

            ' A negative index from AltelinCercaNodoDaNome is treated as not found.
            If inod < 0 Then
                eer.Errore("Nessun nodo ha il nome specificato.", LivelloErrore.Normale)
                Return False
            End If

            '*** Apertura del file vincoli di PrineraWin
            lvi = New p_leggi3D.LegVin()
            ' The constraint file is read into lvi and reuses the same status variable i3d.
            lvi.LeggiVincoli(dp.DirLavoro, i3d)

            If i3d = 0 Then
                eer.Errore("Impossibile leggere il file vincoli di PrineraWin.", LivelloErrore.Normale)
                Return False
            End If

            ' The node's constraint record is reached through m3d_vinnod(inod), and type L aborts
            ' the import.
            If lvi.tipvin(lst.m3d_vinnod(inod)) = "L"c Then
                eer.Errore("Il nodo selezionato non è vincolato.", LivelloErrore.Normale)
                Return False
            End If

            '*** Imposta i parametri della geometria
            qz = lst.m3d_z(lst.m3d_punnod(inod))

            ' For a P constraint, datvin columns 2, 3 and 4 go to lx, ly and lz, and columns 5 and
            ' 6, negated, go to the plan offsets sx and sy used for the load point below.
            If lvi.tipvin(lst.m3d_vinnod(inod)) = "P"c Then
                lx = lvi.datvin(lst.m3d_vinnod(inod), 2)
                ly = lvi.datvin(lst.m3d_vinnod(inod), 3)
                lz = lvi.datvin(lst.m3d_vinnod(inod), 4)

                sx = -lvi.datvin(lst.m3d_vinnod(inod), 5)
                sy = -lvi.datvin(lst.m3d_vinnod(inod), 6)
            End If

            ' The description is set before the footprint values, so it is changed even though
            ' later steps may still fail.
            Me.m_mod.Descrizione = EstPLeggi3D.AltelinDescrizioneNodo(nnod)

            'quota Z del piano Campagna a 0 e' rispetto ad elemento struttutale,
            'quota Z a 1 e' rispetto al centro del rettangolo, a 2 alla base, a 3 delta Z designato
            Select Case opzd.NodoQuotaZ
                ' The footprint always sits at the plan origin; only its z depends on NodoQuotaZ.
                ' Example: qz = 500, lz = 80, NodoDeltaZ = 20 gives 460 for code 1, 420 for code
                ' 2, 440 for code 3 and 500 for any other code.
                Case 1 : Me.m_mod.Dati.FonCentro = New G3dPunto(0.0, 0.0, qz - 0.5 * lz)
                Case 2 : Me.m_mod.Dati.FonCentro = New G3dPunto(0.0, 0.0, qz - lz)
                Case 3 : Me.m_mod.Dati.FonCentro = New G3dPunto(0.0, 0.0, qz - lz + opzd.NodoDeltaZ)
                Case Else : Me.m_mod.Dati.FonCentro = New G3dPunto(0.0, 0.0, qz)
            End Select

            ' Node footprints are always rectangular with no rotation.
            Me.m_mod.Dati.FonForma = G2d.Forma.Rettangolare
            Me.m_mod.Dati.FonRetLatoX = lx
            Me.m_mod.Dati.FonRetLatoY = ly
            Me.m_mod.Dati.FonAltezza = lz
            Me.m_mod.Dati.FonRetAngoloRotazione = 0.0
            Me.m_mod.Dati.FonRetAsseRotazione = G2d.AsseCartesiano.AsseX

            ' The subgrade values come from the options on every import path, replacing whatever
            ' the model held.
            Me.m_mod.Dati.FonSottofondoAltezza = opzd.SottofondoAltezza
            Me.m_mod.Dati.FonSottofondoFuoriuscita = opzd.SottofondoFuoriuscita

            'quota punto sollecitazioni rispetto a quota elemento strutturale o 
            'diversamente rispetto a quota fondazione opportunamente individuata
            If opzd.QuotaSollecitazioniDaQuotaElemento Then
                ' When loads follow the element elevation, the offset undoes the centre choice:
                ' centre z plus offset z equals qz - lz for every code. Example: qz 500, lz 80,
                ' delta 20: 460 - 40, 420 + 0, 440 - 20 and 500 - 80 all give 420.
                Select Case opzd.NodoQuotaZ
                    Case 1 : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(sx, sy, -0.5 * lz)
                    Case 2 : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(sx, sy, 0.0)
                    Case 3 : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(sx, sy, -opzd.NodoDeltaZ)
                    Case Else : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(sx, sy, -lz)
                End Select
            Else
                ' Otherwise the offset depends only on NodoSollecitazioniQuotaZ and is measured
                ' from the centre: -lz/2, 0, +NodoSollecitazioniDeltaZ (added, while NodoDeltaZ is
                ' subtracted in the branch above) or -lz. The plan offsets sx and sy apply in both
                ' branches.
                Select Case opzd.NodoSollecitazioniQuotaZ
                    Case 1 : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(sx, sy, -0.5 * lz)
                    Case 2 : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(sx, sy, 0.0)
                    Case 3 : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(sx, sy, opzd.NodoSollecitazioniDeltaZ)
                    Case Else : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(sx, sy, -lz)
                End Select
            End If

            Return True
        End Function
        ''' <summary>
        ''' Rebuilds the model's case list for node nnod. It checks the node as the geometry step
        ''' does, derives seismic coefficients from the structure file, reads the case file and
        ''' picks combination family 1 or 2. It then appends one model case per selected case,
        ''' carrying the node's reaction sextets: slu and slu_fon always, slu_geo only in family 1,
        ''' slu_equ and sld when the options ask. Example: 4 slu (2 seismic), family 1, 3 slu_geo
        ''' and 2 sld give 4 + 2 + 3 + 2 = 11 cases.
        ''' </summary>
        Private Function ImportaDaPrineraNodoSollecitazioni(ByVal nnod As Integer, ByVal dp As EstDatiProgramma, ByVal opzd As OpzioniPrinera, ByVal eer As IErrAscoltatore) As Boolean
            Dim apc, bb, ab, dm, dk, cmp As Double
            Dim cts As NorNTC17gen18.CategoriaSottosuolo
            Dim inod As Integer               'indice del nodo
            Dim tipcomb As Integer            'tipo di combinazione: 1=DM.2008 e 2=DM.2018
            Dim icsls() As Integer
            Dim lcs As p_leggi3D.LegCas
            Dim lst As p_leggi3D.LegStr
            Dim lvi As p_leggi3D.LegVin
            Dim i3d As Integer = 0

            If nnod < 0 Then
                eer.Errore("Il nome del nodo non è valido.", LivelloErrore.Normale)
                Return False
            End If

            '*** Apertura del file struttura di PrineraWin
            lst = New p_leggi3D.LegStr()
            lst.legstr(dp.DirLavoro, "struttur.str", i3d, 1, 0)

            If i3d = 0 Then
                eer.Errore("Impossibile leggere il file struttura di PrineraWin.", LivelloErrore.Normale)
                Return False
            End If

            '*** Cerca il nodo specificato
            inod = EstPLeggi3D.AltelinCercaNodoDaNome(nnod, lst)

            If inod < 0 Then
                eer.Errore("Nessun nodo ha il nome specificato.", LivelloErrore.Normale)
                Return False
            End If

            '*** Apertura del file vincoli di PrineraWin
            lvi = New p_leggi3D.LegVin()
            lvi.LeggiVincoli(dp.DirLavoro, i3d)

            If i3d = 0 Then
                eer.Errore("Impossibile leggere il file vincoli di PrineraWin.", LivelloErrore.Normale)
                Return False
            End If

            If lvi.tipvin(lst.m3d_vinnod(inod)) = "L"c Then
                eer.Errore("Il nodo selezionato non è vincolato.", LivelloErrore.Normale)
                Return False
            End If

            ' Four coefficients shared by every case loop below: su for dynamic seismic slu,
            ' slu_geo and slu_equ cases, sx for dynamic sld cases, and mx and sy, both taken from
            ' m3d_s8_statica_Sd, for static seismic cases.
            Dim su, sx, sy As Double
            Dim mx As Double

            su = 0.0
            sx = 0.0
            sy = 0.0
            mx = 0.0

            '*** Importa i parametri del Modello ST, S/S di origine e progetto
            Dim mst, msso As Double

            ' mst and msso are read as stored in the structure file; msso also picks the subsoil
            ' category below.
            mst = lst.m3d_s8_ST
            msso = lst.m3d_s8_SSori

            ' Accelerations stored in Gn are converted to m/s² before CoefBetaEsseCap7p11pI is
            ' called; a stored value of zero or less leaves 0.
            cmp = 0.0                   'accelerazione di progetto amplificata con B so e mod_ST
            If lst.m3d_s8_ag_progetto > 0.0 Then
                cmp = ConvertiAccelerazione(lst.m3d_s8_ag_progetto, UnitaAccelerazione.Gn, UnitaAccelerazione.MetroAlSecondo2)
            End If

            apc = 0.0                   'accelerazione allo SLE amplificata con B so e mod_ST
            If lst.m3d_s8_ag_esercizio > 0.0 Then
                apc = ConvertiAccelerazione(lst.m3d_s8_ag_esercizio, UnitaAccelerazione.Gn, UnitaAccelerazione.MetroAlSecondo2)
            End If

            ' Category A only when msso is exactly 1.0, C for any other value. Example: msso = 1.2
            ' gives C.
            cts = NorNTC17gen18.CategoriaSottosuolo.A
            If msso <> 1.0 Then
                cts = NorNTC17gen18.CategoriaSottosuolo.C
            End If

            ' Both coefficients are taken from the accelerations before the msso * mst factor is
            ' applied.
            dk = NorNTC17gen18.CoefBetaEsseCap7p11pI(cmp, cts)        'coeff. beta SLS
            dm = NorNTC17gen18.CoefBetaEsseCap7p11pI(apc, cts)        'coeff. beta SLO

            'sottrae l'eventuale amplificazione msso
            cmp *= msso * mst
            apc *= msso * mst

            ' After both accelerations are multiplied by msso * mst they are converted back to Gn.
            ' Example: ag 0.2, msso 1.2, mst 1.0 gives bb = 0.24 and su = dk * 0.24.
            bb = ConvertiAccelerazione(cmp, UnitaAccelerazione.MetroAlSecondo2, UnitaAccelerazione.Gn)
            ab = ConvertiAccelerazione(apc, UnitaAccelerazione.MetroAlSecondo2, UnitaAccelerazione.Gn)

            su = Math.Max(dk * bb, 0.0)
            sx = Math.Max(dm * ab, 0.0)
            ' The static values are clamped at zero. mx and sy hold the same number but serve
            ' different case groups, mx for slu-type cases and sy for sld cases.
            mx = Math.Max(lst.m3d_s8_statica_Sd, 0.0)
            sy = Math.Max(lst.m3d_s8_statica_Sd, 0.0)

            '*** Apre il file casi di PrineraWin
            Dim nrc As Integer        'numero del caso
            Dim sicsls() As Integer   'sottoinsieme dei casi di carico SLU GEO

            ' The case list is cleared only after the node and constraint checks passed; any
            ' failure from here on returns with the cases added so far.
            Me.m_mod.Dati.CasNumero = 0

            lcs = New p_leggi3D.LegCas()
            lcs.legcas(dp.DirLavoro, "", i3d)

            If i3d = 0 Then
                eer.Errore("Impossibile leggere il file casi di PrineraWin.", LivelloErrore.Normale)
                Return False
            End If

            '*** Assegna il tipo di combinazione
            tipcomb = 0
            sicsls = Nothing

            ' Family 1 or 2 comes from approccio_cas when it holds 1 or 2. Any other value gives
            ' 2, or 1 if the file has at least one slu_geo case. Example: approccio_cas 0 with
            ' three slu_geo cases gives 1.
            Select Case lcs.approccio_cas
                Case 1, 2 : tipcomb = lcs.approccio_cas
                Case Else
                    tipcomb = 2

                    sicsls = EstPLeggi3D.AltelinListaCasiDaTipo("slu_geo", lcs)

                    If Not sicsls Is Nothing AndAlso sicsls.Length > 0 Then
                        tipcomb = 1
                    End If
            End Select

            '*** Seleziona i casi slu, slu_fon
            icsls = EstPLeggi3D.AltelinListaCasiDaTipo({"slu", "slu_fon"}, lcs)

            ' Without any slu or slu_fon case the import fails, even if other case types exist.
            If icsls Is Nothing OrElse icsls.Length <= 0 Then        'se non trova casi di tipo slu o slu_fon, esce!
                eer.Errore("Non sono stati trovati casi di carico adatti (combinazione SLU o SLU FON).", LivelloErrore.Normale)
                Return False
            End If

            Dim sls As p_leggi3D.LegRea
            Dim vsol() As SdcSestettoSol
            Dim idsol As Integer

            ' One model case per selected case; each setting right after CasAggiungi addresses it
            ' as CasNumero - 1.
            For nrc = 0 To icsls.Length - 1

                '*** Identifica se il caso è di tipo SLU/SLV
                Me.m_mod.Dati.CasAggiungi()

                ' Family 1 uses the NTC08 approach 1 combination 1 setup, family 2 the NTC18
                ' approach 2 setup; the seismic flag of the external case is passed through.
                If EstPLeggi3D.AltelinCasoSismico(icsls(nrc), lcs) Then
                    If tipcomb = 1 Then
                        'importa come 2008 combinazione 1
                        Me.m_mod.Dati.CasImpostaNTC08Approccio1Comb1(Me.m_mod.Dati.CasNumero - 1, True, False)
                    Else
                        'importa come 2018 combinazione 2
                        Me.m_mod.Dati.CasImpostaNTC18Approccio2(Me.m_mod.Dati.CasNumero - 1, True, False)
                    End If
                Else
                    If tipcomb = 1 Then
                        'importa come 2008 combinazione 1
                        Me.m_mod.Dati.CasImpostaNTC08Approccio1Comb1(Me.m_mod.Dati.CasNumero - 1, False, False)
                    Else
                        'importa come 2018 combinazione 2
                        Me.m_mod.Dati.CasImpostaNTC18Approccio2(Me.m_mod.Dati.CasNumero - 1, False, False)
                    End If
                End If

                ' Trimmed description and extra-info text of the external case. An empty
                ' description leaves the case with the name CasAggiungi gave it.
                Dim ds As String = lcs.descas_cas(icsls(nrc)).Trim()
                Dim ag As String = lcs.infagg_cas(icsls(nrc)).Trim()

                ' The suffix records the combination. Example: description "G+Q" becomes "G+Q (SLU
                ' Appr.2)" in family 2.
                If ds.Length > 0 Then
                    If tipcomb = 1 Then
                        Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = ds & " (SLU Appr.1 Comb.1)"
                    Else
                        Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = ds & " (SLU Appr.2)"
                    End If
                End If

                ' Node cases add the self-weight of both foundation and subgrade; the travata and
                ' gusci loaders leave the foundation's out.
                Me.m_mod.Dati.CasAggiungiPesoProprioFondazione(Me.m_mod.Dati.CasNumero - 1) = True
                Me.m_mod.Dati.CasAggiungiPesoProprioSottofondo(Me.m_mod.Dati.CasNumero - 1) = True
                ' Kh by case kind. Dynamic cases use su, with 30% of it on the other axis when the
                ' extra info names one direction. Static cases use mx on the named axis only.
                ' Other cases get 0. The tags are matched case-insensitively. Example: su = 0.05
                ' and "(SismaXp)" give KhX 0.05 and KhY 0.015.
                If EstPLeggi3D.AltelinCasoSismicoDin(icsls(nrc), lcs) Then
                    If ag.ToLower.Contains("(sismaxp)") Then
                        Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su
                        Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su * 0.3
                    ElseIf ag.ToLower.Contains("(sismayp)") Then
                        Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su * 0.3
                        Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su
                    Else
                        Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su
                        Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su
                    End If
                ElseIf EstPLeggi3D.AltelinCasoSismicoSta(icsls(nrc), lcs) Then
                    If ag.ToLower.Contains("(sismaxp)") Then
                        Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = mx
                        Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                    ElseIf ag.ToLower.Contains("(sismayp)") Then
                        Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                        Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = mx
                    Else
                        Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = mx
                        Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = mx
                    End If
                Else
                    Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                    Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                End If

                '*** Apre il file delle reazioni vincolari per il caso specificato
                sls = New p_leggi3D.LegRea()
                ' The reaction file is opened by external case name; the error message shows the
                ' one-based case index.
                sls.e(dp.DirLavoro, 1, lcs.nomcas_cas(icsls(nrc)), i3d)

                If i3d = 0 Then
                    eer.Errore("Impossibile leggere le reazioni vincolari di PrineraWin (caso " & (icsls(nrc) + 1).ToString() & ").", LivelloErrore.Normale)
                    Return False
                End If

                ' Reset before reading, so a node with no reactions in this case ends up with zero
                ' sextets.
                Me.m_mod.Dati.CasSolNumero(Me.m_mod.Dati.CasNumero - 1) = 0

                vsol = EstPLeggi3D.AltelinCercaReazioniVincolari(nnod, sls)

                ' Each reaction sextet becomes one solution named "Caso <case>-<k> Nodo <node>",
                ' with every component sign-flipped and rounded to 2 decimals. Example: NorZ
                ' 1234.567 is stored as -1234.57.
                If Not vsol Is Nothing Then
                    Me.m_mod.Dati.CasSolNumero(Me.m_mod.Dati.CasNumero - 1) = vsol.Length

                    For idsol = 0 To vsol.Length - 1
                        Me.m_mod.Dati.CasSolNome(Me.m_mod.Dati.CasNumero - 1, idsol) = "Caso " & lcs.nomcas_cas(icsls(nrc)) & "-" & (idsol + 1).ToString() & " Nodo " & nnod.ToString()
                        Me.m_mod.Dati.CasSolNorZ(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).NorZ, 2)
                        Me.m_mod.Dati.CasSolNorX(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).NorX, 2)
                        Me.m_mod.Dati.CasSolNorY(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).NorY, 2)
                        Me.m_mod.Dati.CasSolMomX(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).MomX, 2)
                        Me.m_mod.Dati.CasSolMomY(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).MomY, 2)
                    Next
                End If

                '*** Duplica i casi slu e slu_fon come slu combinazione GEO
                If tipcomb = 1 AndAlso EstPLeggi3D.AltelinCasoSismico(icsls(nrc), lcs) Then
                    ' In family 1 each seismic slu or slu_fon case is also copied with CasDuplica,
                    ' and the copy is switched to combination 2. Its name, self-weight flags and
                    ' Kh are written again here; its solutions are not read again.
                    Me.m_mod.Dati.CasDuplica(Me.m_mod.Dati.CasNumero - 1)
                    Me.m_mod.Dati.CasImpostaNTC08Approccio1Comb2(Me.m_mod.Dati.CasNumero - 1, True, False)

                    If ds.Length > 0 Then
                        Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = ds & " (SLU Appr.1 Comb.2)"
                    End If

                    Me.m_mod.Dati.CasAggiungiPesoProprioFondazione(Me.m_mod.Dati.CasNumero - 1) = True
                    Me.m_mod.Dati.CasAggiungiPesoProprioSottofondo(Me.m_mod.Dati.CasNumero - 1) = True
                    If EstPLeggi3D.AltelinCasoSismicoDin(icsls(nrc), lcs) Then
                        If ag.ToLower.Contains("(sismaxp)") Then
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su * 0.3
                        ElseIf ag.ToLower.Contains("(sismayp)") Then
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su * 0.3
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su
                        Else
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su
                        End If
                    ElseIf EstPLeggi3D.AltelinCasoSismicoSta(icsls(nrc), lcs) Then
                        If ag.ToLower.Contains("(sismaxp)") Then
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = mx
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                        ElseIf ag.ToLower.Contains("(sismayp)") Then
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = mx
                        Else
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = mx
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = mx
                        End If
                    Else
                        Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                        Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                    End If
                End If
            Next

            '*** Importa i casi slu_geo come slu combinazione GEO
            If tipcomb = 1 Then
                ' Family 1 requires slu_geo cases; none found is a hard error, even though slu
                ' cases were already added to the model.
                icsls = EstPLeggi3D.AltelinListaCasiDaTipo("slu_geo", lcs)

                If icsls Is Nothing OrElse icsls.Length <= 0 Then        'se non trova casi di tipo slu_geo, esce!
                    eer.Errore("Non sono stati trovati casi di carico adatti (combinazione SLU GEO).", LivelloErrore.Normale)
                    Return False
                End If

                ' slu_geo cases go straight to combination 2, with the same naming, Kh and
                ' reaction rules as above.
                For nrc = 0 To icsls.Length - 1

                    'identifica se il caso è di tipo SLU/SLV
                    Me.m_mod.Dati.CasAggiungi()

                    If EstPLeggi3D.AltelinCasoSismico(icsls(nrc), lcs) Then
                        Me.m_mod.Dati.CasImpostaNTC08Approccio1Comb2(Me.m_mod.Dati.CasNumero - 1, True, False)
                    Else
                        Me.m_mod.Dati.CasImpostaNTC08Approccio1Comb2(Me.m_mod.Dati.CasNumero - 1, False, False)
                    End If

                    Dim ds As String = lcs.descas_cas(icsls(nrc)).Trim()
                    Dim ag As String = lcs.infagg_cas(icsls(nrc)).Trim()

                    If ds.Length > 0 Then
                        Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = ds & " (SLU Appr.1 Comb.2)"
                    End If

                    Me.m_mod.Dati.CasAggiungiPesoProprioFondazione(Me.m_mod.Dati.CasNumero - 1) = True
                    Me.m_mod.Dati.CasAggiungiPesoProprioSottofondo(Me.m_mod.Dati.CasNumero - 1) = True
                    If EstPLeggi3D.AltelinCasoSismicoDin(icsls(nrc), lcs) Then
                        If ag.ToLower.Contains("(sismaxp)") Then
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su * 0.3
                        ElseIf ag.ToLower.Contains("(sismayp)") Then
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su * 0.3
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su
                        Else
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su
                        End If
                    ElseIf EstPLeggi3D.AltelinCasoSismicoSta(icsls(nrc), lcs) Then
                        If ag.ToLower.Contains("(sismaxp)") Then
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = mx
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                        ElseIf ag.ToLower.Contains("(sismayp)") Then
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = mx
                        Else
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = mx
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = mx
                        End If
                    Else
                        Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                        Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                    End If

                    '*** Apre il file delle reazioni vincolari per il caso specificato
                    sls = New p_leggi3D.LegRea()
                    sls.e(dp.DirLavoro, 1, lcs.nomcas_cas(icsls(nrc)), i3d)

                    If i3d = 0 Then
                        eer.Errore("Impossibile leggere le reazioni vincolari di PrineraWin (caso " & (icsls(nrc) + 1).ToString() & ").", LivelloErrore.Normale)
                        Return False
                    End If

                    Me.m_mod.Dati.CasSolNumero(Me.m_mod.Dati.CasNumero - 1) = 0

                    vsol = EstPLeggi3D.AltelinCercaReazioniVincolari(nnod, sls)

                    If Not vsol Is Nothing Then
                        Me.m_mod.Dati.CasSolNumero(Me.m_mod.Dati.CasNumero - 1) = vsol.Length

                        For idsol = 0 To vsol.Length - 1
                            Me.m_mod.Dati.CasSolNome(Me.m_mod.Dati.CasNumero - 1, idsol) = "Caso " & lcs.nomcas_cas(icsls(nrc)) & "-" & (idsol + 1).ToString() & " Nodo " & nnod.ToString()
                            Me.m_mod.Dati.CasSolNorZ(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).NorZ, 2)
                            Me.m_mod.Dati.CasSolNorX(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).NorX, 2)
                            Me.m_mod.Dati.CasSolNorY(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).NorY, 2)
                            Me.m_mod.Dati.CasSolMomX(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).MomX, 2)
                            Me.m_mod.Dati.CasSolMomY(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).MomY, 2)
                        Next
                    End If
                Next
            End If

            '*** Seleziona e duplica i casi slu_equ come slu combinazione EQU
            If opzd.ImportaSollEqu Then
                ' slu_equ cases are optional: none found gives a Lieve-level warning and the
                ' import goes on.
                icsls = EstPLeggi3D.AltelinListaCasiDaTipo("slu_equ", lcs)

                If icsls Is Nothing OrElse icsls.Length <= 0 Then        'se non trova casi di tipo slu_equ, esce con un warning
                    eer.Errore("Attenzione: non sono stati trovati casi di carico adatti (combinazione SLU EQU).", LivelloErrore.Lieve)
                Else
                    For nrc = 0 To icsls.Length - 1

                        '*** Identifica se il caso è di tipo SLU/SLV
                        Me.m_mod.Dati.CasAggiungi()

                        If EstPLeggi3D.AltelinCasoSismico(icsls(nrc), lcs) Then
                            ' Equilibrium setup, with the seismic flag of the external case passed
                            ' through.
                            Me.m_mod.Dati.CasImpostaNTC18Equilibrio(Me.m_mod.Dati.CasNumero - 1, True, False)
                        Else
                            Me.m_mod.Dati.CasImpostaNTC18Equilibrio(Me.m_mod.Dati.CasNumero - 1, False, False)
                        End If

                        Dim ds As String = lcs.descas_cas(icsls(nrc)).Trim()
                        Dim ag As String = lcs.infagg_cas(icsls(nrc)).Trim()

                        If ds.Length > 0 Then
                            Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = ds & " (SLU EQU)"
                        Else
                            ' An unnamed EQU case still gets a name carrying " (SLU EQU)", because
                            ' AssegnaDaPrineraVerificheCasi identifies EQU cases by that text.
                            Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = "Equilibrio (SLU EQU)"
                        End If

                        Me.m_mod.Dati.CasAggiungiPesoProprioFondazione(Me.m_mod.Dati.CasNumero - 1) = True
                        Me.m_mod.Dati.CasAggiungiPesoProprioSottofondo(Me.m_mod.Dati.CasNumero - 1) = True
                        If EstPLeggi3D.AltelinCasoSismicoDin(icsls(nrc), lcs) Then
                            If ag.ToLower.Contains("(sismaxp)") Then
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su * 0.3
                            ElseIf ag.ToLower.Contains("(sismayp)") Then
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su * 0.3
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su
                            Else
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su
                            End If
                        ElseIf EstPLeggi3D.AltelinCasoSismicoSta(icsls(nrc), lcs) Then
                            If ag.ToLower.Contains("(sismaxp)") Then
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = mx
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                            ElseIf ag.ToLower.Contains("(sismayp)") Then
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = mx
                            Else
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = mx
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = mx
                            End If
                        Else
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                        End If

                        '*** Apre il file delle reazioni vincolari per il caso specificato
                        sls = New p_leggi3D.LegRea()
                        sls.e(dp.DirLavoro, 1, lcs.nomcas_cas(icsls(nrc)), i3d)

                        If i3d = 0 Then
                            eer.Errore("Impossibile leggere le reazioni vincolari di PrineraWin (caso " & (icsls(nrc) + 1).ToString() & ").", LivelloErrore.Normale)
                            Return False
                        End If

                        Me.m_mod.Dati.CasSolNumero(Me.m_mod.Dati.CasNumero - 1) = 0

                        vsol = EstPLeggi3D.AltelinCercaReazioniVincolari(nnod, sls)

                        If Not vsol Is Nothing Then
                            Me.m_mod.Dati.CasSolNumero(Me.m_mod.Dati.CasNumero - 1) = vsol.Length

                            For idsol = 0 To vsol.Length - 1
                                Me.m_mod.Dati.CasSolNome(Me.m_mod.Dati.CasNumero - 1, idsol) = "Caso " & lcs.nomcas_cas(icsls(nrc)) & "-" & (idsol + 1).ToString() & " Nodo " & nnod.ToString()
                                Me.m_mod.Dati.CasSolNorZ(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).NorZ, 2)
                                Me.m_mod.Dati.CasSolNorX(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).NorX, 2)
                                Me.m_mod.Dati.CasSolNorY(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).NorY, 2)
                                Me.m_mod.Dati.CasSolMomX(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).MomX, 2)
                                Me.m_mod.Dati.CasSolMomY(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).MomY, 2)
                            Next
                        End If
                    Next
                End If
            End If

            '*** Seleziona e duplica i casi sld come sle combinazione caratteristica
            If opzd.ImportaSollSld Then
                ' sld cases are optional in the same way as slu_equ.
                icsls = EstPLeggi3D.AltelinListaCasiDaTipo("sld", lcs)

                If icsls Is Nothing OrElse icsls.Length <= 0 Then        'se non trova casi di tipo sld, esce con un warning
                    eer.Errore("Attenzione: non sono stati trovati casi di carico adatti (combinazione SLD).", LivelloErrore.Lieve)
                Else
                    For nrc = 0 To icsls.Length - 1

                        '*** Identifica se il caso è di tipo SLE
                        Me.m_mod.Dati.CasAggiungi()
                        ' Every sld case uses CasImpostaNTC18Sle with the flag True, whatever the
                        ' external case kind.
                        Me.m_mod.Dati.CasImpostaNTC18Sle(Me.m_mod.Dati.CasNumero - 1, True, False)

                        Dim ds As String = lcs.descas_cas(icsls(nrc)).Trim()
                        Dim ag As String = lcs.infagg_cas(icsls(nrc)).Trim()

                        If ds.Length > 0 Then
                            Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = ds & " (SLD)"
                        End If

                        Me.m_mod.Dati.CasAggiungiPesoProprioFondazione(Me.m_mod.Dati.CasNumero - 1) = True
                        Me.m_mod.Dati.CasAggiungiPesoProprioSottofondo(Me.m_mod.Dati.CasNumero - 1) = True
                        ' sld cases take sx for dynamic cases and sy for static ones, in place of
                        ' su and mx.
                        If EstPLeggi3D.AltelinCasoSismicoDin(icsls(nrc), lcs) Then
                            If ag.ToLower.Contains("(sismaxp)") Then
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = sx
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = sx * 0.3
                            ElseIf ag.ToLower.Contains("(sismayp)") Then
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = sx * 0.3
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = sx
                            Else
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = sx
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = sx
                            End If
                        ElseIf EstPLeggi3D.AltelinCasoSismicoSta(icsls(nrc), lcs) Then
                            If ag.ToLower.Contains("(sismaxp)") Then
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = sy
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                            ElseIf ag.ToLower.Contains("(sismayp)") Then
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = sy
                            Else
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = sy
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = sy
                            End If
                        Else
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                        End If

                        '*** Apre il file delle reazioni vincolari per il caso specificato
                        sls = New p_leggi3D.LegRea()
                        sls.e(dp.DirLavoro, 1, lcs.nomcas_cas(icsls(nrc)), i3d)

                        If i3d = 0 Then
                            eer.Errore("Impossibile leggere le reazioni vincolari di PrineraWin (caso " & (icsls(nrc) + 1).ToString() & ").", LivelloErrore.Normale)
                            Return False
                        End If

                        Me.m_mod.Dati.CasSolNumero(Me.m_mod.Dati.CasNumero - 1) = 0

                        vsol = EstPLeggi3D.AltelinCercaReazioniVincolari(nnod, sls)

                        If Not vsol Is Nothing Then
                            Me.m_mod.Dati.CasSolNumero(Me.m_mod.Dati.CasNumero - 1) = vsol.Length

                            For idsol = 0 To vsol.Length - 1
                                Me.m_mod.Dati.CasSolNome(Me.m_mod.Dati.CasNumero - 1, idsol) = "Caso " & lcs.nomcas_cas(icsls(nrc)) & "-" & (idsol + 1).ToString() & " Nodo " & nnod.ToString()
                                Me.m_mod.Dati.CasSolNorZ(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).NorZ, 2)
                                Me.m_mod.Dati.CasSolNorX(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).NorX, 2)
                                Me.m_mod.Dati.CasSolNorY(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).NorY, 2)
                                Me.m_mod.Dati.CasSolMomX(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).MomX, 2)
                                Me.m_mod.Dati.CasSolMomY(Me.m_mod.Dati.CasNumero - 1, idsol) = -Math.Round(vsol(idsol).MomY, 2)
                            Next
                        End If
                    Next
                End If
            End If

            ' Success even when the optional slu_equ or sld groups were empty and only warnings
            ' were raised.
            Return True
        End Function
        ''' <summary>
        ''' Builds a rectangle for the travata idtr. Width and height come from the section of its
        ''' first asta and are exchanged when that asta's orientation is close to a right angle. The
        ''' length is the total travata length and the reference elevation is the lower end of the
        ''' first asta. The travata description is also stored in m_du.
        ''' </summary>
        Private Function ImportaDaPrineraTravataGeometria(ByVal idtr As Integer, ByVal dp As EstDatiProgramma, ByVal opzd As OpzioniPrinera, ByVal eer As IErrAscoltatore) As Boolean
            Dim inip, fnp As G3dPunto
            Dim itr As Integer = -1
            Dim fz As Double
            Dim ast() As Integer
            Dim lox As p_leggi3D.LegOri
            Dim lst As p_leggi3D.LegStr
            Dim lsz As p_leggi3D.LegSez
            Dim lv, lx, ddan, dori As Double
            Dim i3d As Integer = 0

            ' IDs are non-negative; a negative one is refused before any file is read.
            If idtr < 0 Then
                eer.Errore("L'ID della travata non è valido.", LivelloErrore.Normale)
                Return False
            End If

            '*** Apre il file struttura di PrineraWin
            lst = New p_leggi3D.LegStr()
            lst.legstr(dp.DirLavoro, "struttur.str", i3d, 1, 0)

            If i3d = 0 Then
                eer.Errore("Impossibile leggere il file struttura di PrineraWin.", LivelloErrore.Normale)
                Return False
            End If

            '*** Cerca la travata specificata
            itr = EstPLeggi3D.AltelinCercaTravataDaId(idtr, lst)

            If itr < 0 Then
                eer.Errore("Nessuna travata ha l'ID specificato.", LivelloErrore.Normale)
                Return False
            End If

            '*** Ottiene la lista delle aste della travata
            ast = EstPLeggi3D.AltelinListaAsteDaTravata(itr, lst)

            ' An empty asta list is an error; a negative first index is checked separately below.
            If ast.Length <= 0 Then
                eer.Errore("La travata specificata è vuota.", LivelloErrore.Normale)
                Return False
            End If

            ' Stored as soon as the travata is found, so it stays even if this method fails later.
            Me.m_du.OriDWTravataDesc = lst.m3d_trvdes(itr)

            lx = 0.0
            lv = 0.0

            If ast(0) < 0 Then
                eer.Errore("La prima asta della travata non esiste.", LivelloErrore.Normale)
                Return False
            End If

            '*** Cerca la prima sezione per ottenere la larghezza e l'altezza
            lsz = New p_leggi3D.LegSez()
            lsz.legsez(dp.DirLavoro, i3d)

            If i3d = 0 Then
                eer.Errore("Impossibile leggere il file sezioni di PrineraWin.", LivelloErrore.Normale)
                Return False
            End If

            ' AltelinIngombroSezione writes the section's two extents into lx and lv, and both
            ' must come back positive.
            EstPLeggi3D.AltelinIngombroSezione(lst.m3d_punsez(ast(0)), lsz, lx, lv)

            If lx <= 0.0 OrElse lv <= 0.0 Then
                eer.Errore("La sezione della prima asta della travata non è compatibile.", LivelloErrore.Normale)
                Return False
            End If

            '*** Verifica l'orientamento dell'asta
            lox = New p_leggi3D.LegOri()
            lox.legori(dp.DirLavoro, i3d)

            If i3d = 0 Then
                eer.Errore("Impossibile leggere il file orientamenti di PrineraWin.", LivelloErrore.Normale)
                Return False
            End If

            ' Orientation angle of the first asta, read through its m3d_punori entry.
            Dim ang As Double = lox.angolo_ori(lst.m3d_punori(ast(0)))

            ' IEEERemainder by 180 gives a value in [-90, 90], so dori lies in [0, 90]. Example:
            ' ang 100 gives -80, dori 80, and lx and lv go through Gen.Scambia; ang 170 gives -10,
            ' dori 10, no exchange; ang 270 gives -90, dori 90, exchange.
            dori = Math.Abs(Math.IEEERemainder(Math.Abs(ang), 180.0))

            If (dori >= 45) AndAlso (dori <= 135) Then
                Gen.Scambia(lx, lv)
            End If

            '*** Ottiene il centro della prima asta per determinare la quota fondazione
            fz = 0.0

            EstPLeggi3D.AltelinCoordinateAsta(ast(0), lst, inip, fnp)

            ' The lower of the two end elevations of the first asta is the reference elevation fz.
            fz = Math.Min(inip.z, fnp.z)

            '*** Ottiene la lunghezza Y totale della travata
            ddan = EstPLeggi3D.AltelinLunghezzaTotaleTravata(ast, lst, eer)

            ' ddan becomes FonRetLatoY, so a zero or negative length stops the import.
            If ddan <= 0.0 Then
                eer.Errore("La travata ha lunghezza negativa o nulla.", LivelloErrore.Normale)
                Return False
            End If

            ' The description comes from the travata ID and the structure object.
            Me.m_mod.Descrizione = EstPLeggi3D.AltelinDescrizioneTravata(idtr, lst)

            '*** Modifica i parametri della geometria
            'quota Z del piano Campagna a 0 e' rispetto ad elemento struttutale,
            'quota Z a 1 e' rispetto al centro del rettangolo, a 2 alla base, a 3 delta Z designato
            Select Case opzd.TravataQuotaZ
                ' Same codes as for nodes, with fz and lv in place of qz and lz. Example: fz 0, lv
                ' 60, TravataDeltaZ 10 gives -30 for code 1, -60 for code 2, -50 for code 3 and 0
                ' otherwise.
                Case 1 : Me.m_mod.Dati.FonCentro = New G3dPunto(0.0, 0.0, fz - 0.5 * lv)
                Case 2 : Me.m_mod.Dati.FonCentro = New G3dPunto(0.0, 0.0, fz - lv)
                Case 3 : Me.m_mod.Dati.FonCentro = New G3dPunto(0.0, 0.0, fz - lv + opzd.TravataDeltaZ)
                Case Else : Me.m_mod.Dati.FonCentro = New G3dPunto(0.0, 0.0, fz)
            End Select

            ' Width across the travata on X, full length on Y, no rotation.
            Me.m_mod.Dati.FonForma = G2d.Forma.Rettangolare
            Me.m_mod.Dati.FonRetLatoX = lx
            Me.m_mod.Dati.FonRetLatoY = ddan
            Me.m_mod.Dati.FonAltezza = lv
            Me.m_mod.Dati.FonRetAngoloRotazione = 0.0
            Me.m_mod.Dati.FonRetAsseRotazione = G2d.AsseCartesiano.AsseX

            Me.m_mod.Dati.FonSottofondoAltezza = opzd.SottofondoAltezza
            Me.m_mod.Dati.FonSottofondoFuoriuscita = opzd.SottofondoFuoriuscita

            'quota punto sollecitazioni rispetto a quota elemento strutturale o diversamente rispetto a quota fondazione opportunamente individuata
            If opzd.QuotaSollecitazioniDaQuotaElemento Then
                ' Same relation as for nodes: centre z plus offset z equals fz - lv for every
                ' code. A travata has no plan offsets.
                Select Case opzd.TravataQuotaZ
                    Case 1 : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(0.0, 0.0, -0.5 * lv)
                    Case 2 : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(0.0, 0.0, 0.0)
                    Case 3 : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(0.0, 0.0, -opzd.TravataDeltaZ)
                    Case Else : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(0.0, 0.0, -lv)
                End Select
            Else
                ' Otherwise the offset is measured from the centre: -lv/2, 0,
                ' +TravataSollecitazioniDeltaZ or -lv.
                Select Case opzd.TravataSollecitazioniQuotaZ
                    Case 1 : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(0.0, 0.0, -0.5 * lv)
                    Case 2 : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(0.0, 0.0, 0.0)
                    Case 3 : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(0.0, 0.0, opzd.TravataSollecitazioniDeltaZ)
                    Case Else : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(0.0, 0.0, -lv)
                End Select
            End If

            Return True
        End Function
        ''' <summary>
        ''' Turns the travata's loads into one equivalent sextet per model case. For each case group
        ''' AltelinPressioneMassimaTravata gives the governing case, sextet, node and maximum
        ''' pressure. A horizontal force per unit length across the travata is then taken from its
        ''' node reactions, and names and Kh go into parallel lists. The model cases are rebuilt
        ''' only after every group was read, so a failure leaves the previous cases untouched.
        ''' </summary>
        Private Function ImportaDaPrineraTravataSollecitazioni(ByVal idtr As Integer, ByVal dp As EstDatiProgramma, ByVal opzd As OpzioniPrinera, ByVal eer As IErrAscoltatore) As Boolean
            Dim apc, cmp, ab, bb, dm, dk, lx, lv As Double
            Dim cts As NorNTC17gen18.CategoriaSottosuolo
            Dim itr As Integer = -1           'indice della travata
            Dim tipcomb As Integer            'tipo di combinazione: 1=DM.2008 e 2=DM.2018
            Dim icscmp() As Integer           'lista dei casi di carico selezionati
            Dim lcs As p_leggi3D.LegCas
            Dim ast() As Integer
            Dim lst As p_leggi3D.LegStr
            Dim lsz As p_leggi3D.LegSez
            Dim ddan As Double
            Dim inod() As Integer
            Dim lvi As p_leggi3D.LegVin
            Dim inp, fnp As G3dPunto
            Dim i3d As Integer = 0
            Dim su, sx, mx, sy As Double
            Dim mst, msso As Double

            'liste locali utili per la popolazione dei dati valutabili solo dopo 
            'la lettura dei casi e delle forze di taglio
            '*** Casi slu e slu_fon
            Dim ucas As New List(Of Integer)    'indice caso
            ' Four groups of nine parallel lists: u for slu and slu_fon, g for slu_geo, e for
            ' slu_equ, d for sld. Entry i of every list in a group describes the same future model
            ' case, so all nine must grow in step.
            Dim uses As New List(Of Integer)    'indice sestetto all'interno di ogni caso
            Dim unod As New List(Of Integer)    'indice nodo
            Dim upre As New List(Of Double)     'pressione massima
            Dim utag As New List(Of Double)     'azione di taglio per unità di lunghezza
            Dim unom As New List(Of String)     'nomi
            Dim usis As New List(Of Boolean)    'valutazioni sismiche
            Dim ukhx As New List(Of Double)     'coefficiente sismico Kh nella direzione X
            Dim ukhy As New List(Of Double)     'coefficiente sismico Kh nella direzione Y
            '*** Casi slu_geo
            Dim gcas As New List(Of Integer)    'indice caso
            Dim gses As New List(Of Integer)    'indice sestetto all'interno di ogni caso
            Dim gnod As New List(Of Integer)    'indice nodo
            Dim gpre As New List(Of Double)     'pressione massima
            Dim gtag As New List(Of Double)     'azione di taglio per unità di lunghezza
            Dim gnom As New List(Of String)     'nomi
            Dim gsis As New List(Of Boolean)    'valutazioni sismiche
            Dim gkhx As New List(Of Double)     'coefficiente sismico Kh nella direzione X
            Dim gkhy As New List(Of Double)     'coefficiente sismico Kh nella direzione Y
            '*** Casi slu_equ
            Dim ecas As New List(Of Integer)    'indice caso
            Dim eses As New List(Of Integer)    'indice sestetto all'interno di ogni caso
            Dim enod As New List(Of Integer)    'indice nodo
            Dim epre As New List(Of Double)     'pressione massima
            Dim etag As New List(Of Double)     'azione di taglio per unità di lunghezza
            Dim enom As New List(Of String)     'nomi
            Dim esis As New List(Of Boolean)    'valutazioni sismiche
            Dim ekhx As New List(Of Double)     'coefficiente sismico Kh nella direzione X
            Dim ekhy As New List(Of Double)     'coefficiente sismico Kh nella direzione Y
            '*** Casi sld
            Dim dcas As New List(Of Integer)    'indice caso
            Dim dses As New List(Of Integer)    'indice sestetto all'interno di ogni caso
            Dim dnod As New List(Of Integer)    'indice nodo
            Dim dpre As New List(Of Double)     'pressione massima
            Dim dtag As New List(Of Double)     'azione di taglio per unità di lunghezza
            Dim dnom As New List(Of String)     'nomi
            Dim dsis As New List(Of Boolean)    'valutazioni sismiche
            Dim dkhx As New List(Of Double)     'coefficiente sismico Kh nella direzione X
            Dim dkhy As New List(Of Double)     'coefficiente sismico Kh nella direzione Y

            ' IDs are non-negative; a negative one is refused before any file is read.
            If idtr < 0 Then
                eer.Errore("L'ID della travata non è valido.", LivelloErrore.Normale)
                Return False
            End If

            '*** Apre il file struttura di PrineraWin
            lst = New p_leggi3D.LegStr()
            lst.legstr(dp.DirLavoro, "struttur.str", i3d, 1, 0)

            If i3d = 0 Then
                eer.Errore("Impossibile leggere il file struttura di PrineraWin.", LivelloErrore.Normale)
                Return False
            End If

            '*** Cerca la travata specificata
            itr = EstPLeggi3D.AltelinCercaTravataDaId(idtr, lst)

            If itr < 0 Then
                eer.Errore("Nessuna travata ha l'ID specificato.", LivelloErrore.Normale)
                Return False
            End If

            '*** Ottiene la lista delle aste della travata
            ast = EstPLeggi3D.AltelinListaAsteDaTravata(itr, lst)

            If ast.Length <= 0 Then
                eer.Errore("La travata specificata è vuota.", LivelloErrore.Normale)
                Return False
            End If

            lx = 0.0
            lv = 0.0

            If ast(0) < 0 Then
                eer.Errore("La prima asta della travata non esiste.", LivelloErrore.Normale)
                Return False
            End If

            '*** Cerca la prima sezione per ottenere la larghezza e l'altezza
            lsz = New p_leggi3D.LegSez()
            lsz.legsez(dp.DirLavoro, i3d)

            If i3d = 0 Then
                eer.Errore("Impossibile leggere il file sezioni di PrineraWin.", LivelloErrore.Normale)
                Return False
            End If

            ' The first section's extent lx is the width that multiplies the pressure when the
            ' model cases are built below.
            EstPLeggi3D.AltelinIngombroSezione(lst.m3d_punsez(ast(0)), lsz, lx, lv)

            ' The total length is needed both for the vertical force and to turn the shear
            ' component into a value per unit length.
            ddan = EstPLeggi3D.AltelinLunghezzaTotaleTravata(ast, lst, eer)

            If ddan <= 0.0 Then
                eer.Errore("La travata ha lunghezza negativa o nulla.", LivelloErrore.Normale)
                Return False
            End If

            '*** Ottiene la lista dei nodi collegati alla travata
            inod = EstPLeggi3D.AltelinListaNodiDaTravata(itr, lst)

            ' At least two nodes are needed, since the first and the last define the axis and its
            ' midpoint.
            If inod.Length < 2 Then
                eer.Errore("La travata non è collegata a dei nodi.", LivelloErrore.Normale)
                Return False
            End If

            ' The first and last listed nodes give the axis for the shear direction and the
            ' midpoint that AltelinReazioneNodi uses as reference.
            inp = EstPLeggi3D.AltelinCoordinateNodo(inod(0), lst)                 'legge le coordinate del nodo iniziale
            fnp = EstPLeggi3D.AltelinCoordinateNodo(inod(inod.Length - 1), lst)   'legge le coordinate del nodo finale

            '*** Apre il file vincoli di PrineraWin
            lvi = New p_leggi3D.LegVin()
            lvi.LeggiVincoli(dp.DirLavoro, i3d)

            If i3d = 0 Then
                eer.Errore("Impossibile leggere il file vincoli di PrineraWin.", LivelloErrore.Normale)
                Return False
            End If

            '*** Accelerazioni sismiche
            su = 0.0
            mx = 0.0
            sx = 0.0
            sy = 0.0
            'gestione nuovo mod. ST per NF legge variabili dal file struttur
            mst = lst.m3d_s8_ST
            ' Same seismic coefficients as in the node loader, taken from the same structure-file
            ' values.
            msso = lst.m3d_s8_SSori
            cmp = 0.0                   'accelerazione di progetto amplificata con B so e mod_ST
            If lst.m3d_s8_ag_progetto > 0.0 Then
                cmp = ConvertiAccelerazione(lst.m3d_s8_ag_progetto, UnitaAccelerazione.Gn, UnitaAccelerazione.MetroAlSecondo2)
            End If
            apc = 0.0                   'accelerazione allo SLE amplificata con B so e mod_ST
            If lst.m3d_s8_ag_esercizio > 0.0 Then
                apc = ConvertiAccelerazione(lst.m3d_s8_ag_esercizio, UnitaAccelerazione.Gn, UnitaAccelerazione.MetroAlSecondo2)
            End If
            cts = NorNTC17gen18.CategoriaSottosuolo.A
            If msso <> 1.0 Then
                cts = NorNTC17gen18.CategoriaSottosuolo.C
            End If
            dk = NorNTC17gen18.CoefBetaEsseCap7p11pI(cmp, cts)           'coeff. beta SLD
            dm = NorNTC17gen18.CoefBetaEsseCap7p11pI(apc, cts)           'coeff. beta SLO
            'sottrae l'eventuale amplificazione msso
            cmp *= msso * mst
            apc *= msso * mst
            bb = ConvertiAccelerazione(cmp, UnitaAccelerazione.MetroAlSecondo2, UnitaAccelerazione.Gn)
            ab = ConvertiAccelerazione(apc, UnitaAccelerazione.MetroAlSecondo2, UnitaAccelerazione.Gn)
            'accelerazione al sistema delle masse
            su = Math.Max(dk * bb, 0.0)
            sx = Math.Max(dm * ab, 0.0)
            mx = Math.Max(lst.m3d_s8_statica_Sd, 0.0)
            sy = Math.Max(lst.m3d_s8_statica_Sd, 0.0)

            '*** Apre il file casi di PrineraWin
            lcs = New p_leggi3D.LegCas()
            lcs.legcas(dp.DirLavoro, "", i3d)

            If i3d = 0 Then
                eer.Errore("Impossibile leggere il file casi di PrineraWin.", LivelloErrore.Normale)
                Return False
            End If

            '*** Assegna il tipo di combinazione
            tipcomb = 0
            icscmp = Nothing

            ' Same family choice as in the node loader.
            Select Case lcs.approccio_cas
                Case 1, 2 : tipcomb = lcs.approccio_cas
                Case Else
                    tipcomb = 2

                    icscmp = EstPLeggi3D.AltelinListaCasiDaTipo("slu_geo", lcs)

                    If Not icscmp Is Nothing AndAlso icscmp.Length > 0 Then
                        tipcomb = 1
                    End If
            End Select

            '*** Seleziona e importa tutti i casi slu e slu_fon
            icscmp = EstPLeggi3D.AltelinListaCasiDaTipo({"slu", "slu_fon"}, lcs)

            If icscmp Is Nothing OrElse icscmp.Length <= 0 Then
                '*** Se non trova casi di tipo slu o slu_fon, esce!
                eer.Errore("Non sono stati trovati casi di carico adatti (combinazione SLU o SLU FON).", LivelloErrore.Normale)
                Return False
            End If

            ' AltelinPressioneMassimaTravata fills ucas, uses, unod and upre; the loops below
            ' index those four lists in step.
            If Not EstPLeggi3D.AltelinPressioneMassimaTravata(ast, icscmp, lst, lsz, lcs, dp, ucas, uses, unod, upre, eer) Then
                Return False
            End If

            '*** Calcola la forza di taglio per unità di lunghezza
            Dim rea As p_leggi3D.LegRea
            Dim sols() As SdcSestettoSol
            Dim nrc, nto As Integer
            Dim vfs As G3dVettore
            Dim dcmp As Double
            Dim ds, ag As String

            ' For each governing slu entry the reactions of its case are read again. The chosen
            ' sextet's force component across the axis, divided by ddan, is the shear per unit
            ' length. When the sextet index is outside the returned array the value is 0, so utag
            ' still gets exactly one entry per ucas entry.
            For nrc = 0 To ucas.Count - 1
                rea = New p_leggi3D.LegRea()
                rea.e(dp.DirLavoro, 1, lcs.nomcas_cas(ucas(nrc)), i3d)

                If i3d = 0 Then
                    eer.Errore("Impossibile leggere le reazioni vincolari di PrineraWin (caso " & (ucas(nrc) + 1).ToString() & ").", LivelloErrore.Normale)
                    Return False
                End If

                ' AltelinReazioneNodi receives the travata nodes, the constraints, the case
                ' reactions and the axis midpoint; uses(nrc) picks one sextet of its result.
                sols = EstPLeggi3D.AltelinReazioneNodi(inod, lst, lvi, rea, G3d.PuntoMedio(inp, fnp, 0.5))

                If ddan > 0.0 AndAlso
                   uses(nrc) >= 0 AndAlso
                   uses(nrc) < sols.Length Then
                    ' The direction from first to last node is turned a quarter turn about
                    ' VersoreKz and normalised, so it lies across the axis in plan when the axis
                    ' is horizontal.
                    vfs = New G3dVettore(inp, fnp)
                    vfs.Ruota(Math.PI / 2.0, G3dVettore.VersoreKz)
                    vfs.Versore()

                    dcmp = sols(uses(nrc)).ComponenteForze(vfs)
                    ' Example: a component of 1200 over ddan 600 gives 2 per unit length; fce
                    ' later multiplies by ddan again and gives back 1200.
                    utag.Add(dcmp / ddan)
                Else
                    utag.Add(0.0)
                End If
            Next nrc

            'scrive i nomi e le accelerazioni dei casi principali
            For nrc = 0 To ucas.Count - 1
                ' Second pass over the same entries, adding name, seismic flag and Kh with the
                ' same rules as the node loader.
                ds = lcs.descas_cas(ucas(nrc)).Trim()
                ag = lcs.infagg_cas(ucas(nrc)).Trim()

                unom.Add(ds)                                              'nome caso
                usis.Add(EstPLeggi3D.AltelinCasoSismico(ucas(nrc), lcs))    'si dichiara se il caso è sismico

                '*** Imposta le accelerazioni
                If EstPLeggi3D.AltelinCasoSismicoDin(ucas(nrc), lcs) Then
                    If ag.ToLower.Contains("(sismaxp)") Then         'direzione X
                        ukhx.Add(su)
                        ukhy.Add(su * 0.3)
                    ElseIf ag.ToLower.Contains("(sismayp)") Then     'direzione Y
                        ukhx.Add(su * 0.3)
                        ukhy.Add(su)
                    Else
                        ukhx.Add(su)
                        ukhy.Add(su)
                    End If
                ElseIf EstPLeggi3D.AltelinCasoSismicoSta(ucas(nrc), lcs) Then
                    If ag.ToLower.Contains("(sismaxp)") Then         'direzione X
                        ukhx.Add(mx)
                        ukhy.Add(0.0)
                    ElseIf ag.ToLower.Contains("(sismayp)") Then     'direzione Y
                        ukhx.Add(0.0)
                        ukhy.Add(mx)
                    Else
                        ukhx.Add(mx)
                        ukhy.Add(mx)
                    End If
                Else
                    ukhx.Add(0.0)
                    ukhy.Add(0.0)
                End If

                ' In family 1 a seismic slu entry is also queued as an slu_geo entry with all its
                ' values copied, so gcas may already hold entries before the slu_geo cases are
                ' read.
                If tipcomb = 1 AndAlso usis(nrc) Then    'se sismico importa anche come combinazione GEO
                    gcas.Add(ucas(nrc))
                    gses.Add(uses(nrc))
                    gnod.Add(unod(nrc))
                    gpre.Add(upre(nrc))
                    gtag.Add(utag(nrc))
                    gnom.Add(ds)
                    gsis.Add(True)
                    gkhx.Add(ukhx(nrc))
                    gkhy.Add(ukhy(nrc))
                End If
            Next nrc

            ' Checked after the loops: with no entries both loops above did nothing.
            If ucas.Count <= 0 Then
                eer.Errore("Non sono stati trovati casi di carico adatti (combinazione SLU).", LivelloErrore.Normale)
                Return False
            End If

            '*** Importa tutti i casi slu_geo
            If tipcomb = 1 Then
                icscmp = EstPLeggi3D.AltelinListaCasiDaTipo("slu_geo", lcs)

                If icscmp Is Nothing OrElse icscmp.Length <= 0 Then
                    '*** Se non trova casi di tipo slu_geo, esce!
                    eer.Errore("Non sono stati trovati casi di carico adatti (combinazione SLU GEO).", LivelloErrore.Normale)
                    Return False
                End If

                ' nto marks where the newly appended slu_geo entries start. The loops below fill
                ' gtag, gnom, gsis, gkhx and gkhy only from nto on, because the copied seismic
                ' entries already have them.
                nto = gcas.Count

                If Not EstPLeggi3D.AltelinPressioneMassimaTravata(ast, icscmp, lst, lsz, lcs, dp, gcas, gses, gnod, gpre, eer) Then
                    Return False
                End If

                ' Same shear computation as for the slu entries, restricted to the new slu_geo
                ' entries.
                For nrc = nto To gcas.Count - 1
                    rea = New p_leggi3D.LegRea()
                    rea.e(dp.DirLavoro, 1, lcs.nomcas_cas(gcas(nrc)), i3d)

                    If i3d = 0 Then
                        eer.Errore("Impossibile leggere le reazioni vincolari di PrineraWin (caso " & (gcas(nrc) + 1).ToString() & ").", LivelloErrore.Normale)
                        Return False
                    End If

                    sols = EstPLeggi3D.AltelinReazioneNodi(inod, lst, lvi, rea, G3d.PuntoMedio(inp, fnp, 0.5))

                    If ddan > 0.0 AndAlso
                       gses(nrc) >= 0 AndAlso
                       gses(nrc) < sols.Length Then

                        vfs = New G3dVettore(inp, fnp)
                        vfs.Ruota(Math.PI / 2.0, G3dVettore.VersoreKz)
                        vfs.Versore()

                        dcmp = sols(gses(nrc)).ComponenteForze(vfs)
                        gtag.Add(dcmp / ddan)
                    Else
                        gtag.Add(0.0)
                    End If
                Next nrc

                ' slu_geo entries read from the file are recorded as non-seismic with Kh 0,
                ' whatever their case kind.
                For nrc = nto To gcas.Count - 1
                    ds = lcs.descas_cas(gcas(nrc)).Trim()

                    gnom.Add(ds)
                    gsis.Add(False)
                    gkhx.Add(0.0)
                    gkhy.Add(0.0)
                Next nrc

                ' AltelinPressioneMassimaTravata may succeed without appending any entry. A count
                ' not above nto means no slu_geo case was imported.
                If gcas.Count <= nto Then
                    eer.Errore("Non sono stati trovati casi di carico adatti (combinazione SLU GEO).", LivelloErrore.Normale)
                    Return False
                End If
            End If

            '*** Seleziona e importa tutti i casi slu_equ
            If opzd.ImportaSollEqu Then
                icscmp = EstPLeggi3D.AltelinListaCasiDaTipo("slu_equ", lcs)

                If icscmp Is Nothing OrElse icscmp.Length <= 0 Then
                    '*** Se non trova casi di tipo slu_equ, esce con una warning
                    eer.Errore("Attenzione: non sono stati trovati casi di carico adatti (combinazione SLU EQU).", LivelloErrore.Lieve)
                Else
                    ' Same start-index scheme for slu_equ. These entries are also recorded as
                    ' non-seismic with Kh 0.
                    nto = ecas.Count

                    If Not EstPLeggi3D.AltelinPressioneMassimaTravata(ast, icscmp, lst, lsz, lcs, dp, ecas, eses, enod, epre, eer) Then
                        Return False
                    End If

                    For nrc = nto To ecas.Count - 1
                        rea = New p_leggi3D.LegRea()
                        rea.e(dp.DirLavoro, 1, lcs.nomcas_cas(ecas(nrc)), i3d)

                        If i3d = 0 Then
                            eer.Errore("Impossibile leggere le reazioni vincolari di PrineraWin (caso " & (ecas(nrc) + 1).ToString() & ").", LivelloErrore.Normale)
                            Return False
                        End If

                        sols = EstPLeggi3D.AltelinReazioneNodi(inod, lst, lvi, rea, G3d.PuntoMedio(inp, fnp, 0.5))

                        If ddan > 0.0 AndAlso
                           eses(nrc) >= 0 AndAlso
                           eses(nrc) < sols.Length Then

                            vfs = New G3dVettore(inp, fnp)
                            vfs.Ruota(Math.PI / 2.0, G3dVettore.VersoreKz)
                            vfs.Versore()

                            dcmp = sols(eses(nrc)).ComponenteForze(vfs)
                            etag.Add(dcmp / ddan)
                        Else
                            etag.Add(0.0)
                        End If
                    Next nrc

                    For nrc = nto To ecas.Count - 1
                        ds = lcs.descas_cas(ecas(nrc)).Trim()

                        enom.Add(ds)
                        esis.Add(False)
                        ekhx.Add(0.0)
                        ekhy.Add(0.0)
                    Next nrc
                End If
            End If

            '*** Seleziona e importa tutti i casi sld come sle
            If opzd.ImportaSollSld Then
                icscmp = EstPLeggi3D.AltelinListaCasiDaTipo("sld", lcs)

                If icscmp Is Nothing OrElse icscmp.Length <= 0 Then
                    '*** Se non trova casi di tipo sld, esce con una warning
                    eer.Errore("Attenzione: non sono stati trovati casi di carico adatti (combinazione SLD).", LivelloErrore.Lieve)
                Else
                    ' Same start-index scheme for sld.
                    nto = dcas.Count

                    If Not EstPLeggi3D.AltelinPressioneMassimaTravata(ast, icscmp, lst, lsz, lcs, dp, dcas, dses, dnod, dpre, eer) Then
                        Return False
                    End If

                    For nrc = nto To dcas.Count - 1
                        rea = New p_leggi3D.LegRea()
                        rea.e(dp.DirLavoro, 1, lcs.nomcas_cas(dcas(nrc)), i3d)

                        If i3d = 0 Then
                            eer.Errore("Impossibile leggere le reazioni vincolari di PrineraWin (caso " & (dcas(nrc) + 1).ToString() & ").", LivelloErrore.Normale)
                            Return False
                        End If

                        sols = EstPLeggi3D.AltelinReazioneNodi(inod, lst, lvi, rea, G3d.PuntoMedio(inp, fnp, 0.5))

                        If ddan > 0.0 AndAlso
                           dses(nrc) >= 0 AndAlso
                           dses(nrc) < sols.Length Then

                            vfs = New G3dVettore(inp, fnp)
                            vfs.Ruota(Math.PI / 2.0, G3dVettore.VersoreKz)
                            vfs.Versore()

                            dcmp = sols(dses(nrc)).ComponenteForze(vfs)
                            dtag.Add(dcmp / ddan)
                        Else
                            dtag.Add(0.0)
                        End If
                    Next nrc

                    For nrc = nto To dcas.Count - 1
                        ds = lcs.descas_cas(dcas(nrc)).Trim()
                        ag = lcs.infagg_cas(dcas(nrc)).Trim()

                        dnom.Add(ds)
                        ' sld entries keep their own seismic flag and get Kh from sx for dynamic
                        ' cases or sy for static ones.
                        dsis.Add(EstPLeggi3D.AltelinCasoSismico(dcas(nrc), lcs))

                        If EstPLeggi3D.AltelinCasoSismicoDin(dcas(nrc), lcs) Then
                            If ag.ToLower.Contains("(sismaxp)") Then         'direzione X
                                dkhx.Add(sx)
                                dkhy.Add(sx * 0.3)
                            ElseIf ag.ToLower.Contains("(sismayp)") Then     'direzione Y
                                dkhx.Add(sx * 0.3)
                                dkhy.Add(sx)
                            Else
                                dkhx.Add(sx)
                                dkhy.Add(sx)
                            End If
                        ElseIf EstPLeggi3D.AltelinCasoSismicoSta(dcas(nrc), lcs) Then
                            If ag.ToLower.Contains("(sismaxp)") Then         'direzione X
                                dkhx.Add(sy)
                                dkhy.Add(0.0)
                            ElseIf ag.ToLower.Contains("(sismayp)") Then     'direzione Y
                                dkhx.Add(0.0)
                                dkhy.Add(sy)
                            Else
                                dkhx.Add(sy)
                                dkhy.Add(sy)
                            End If
                        Else
                            dkhx.Add(0.0)
                            dkhy.Add(0.0)
                        End If
                    Next nrc
                End If
            End If

            '*** Crea i dati validi per IperFond
            Dim fci, fce As Double

            ' Only now, with every group read, is the case list cleared and rebuilt, in the order
            ' slu, slu_geo, slu_equ, sld.
            Me.m_mod.Dati.CasNumero = 0

            '*** Aggiunge tutti i casi slu e slu_fon
            For nrc = 0 To ucas.Count - 1
                Me.m_mod.Dati.CasAggiungi()

                '*** Attiva l'approccio NTC2008 o NTC18
                If tipcomb = 1 Then
                    'importazione come [2008 comb.1]
                    Me.m_mod.Dati.CasImpostaNTC08Approccio1Comb1(Me.m_mod.Dati.CasNumero - 1, usis(nrc), False)
                Else
                    'importazione come [2018 appr.2]
                    Me.m_mod.Dati.CasImpostaNTC18Approccio2(Me.m_mod.Dati.CasNumero - 1, usis(nrc), False)
                End If

                If unom(nrc).Length > 0 Then
                    If tipcomb = 1 Then
                        Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = unom(nrc) & " (SLU Appr.1 Comb.1)"
                    Else
                        Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = unom(nrc) & " (SLU Appr.2)"
                    End If
                End If

                Me.m_mod.Dati.CasAggiungiPesoProprioFondazione(Me.m_mod.Dati.CasNumero - 1) = False
                Me.m_mod.Dati.CasAggiungiPesoProprioSottofondo(Me.m_mod.Dati.CasNumero - 1) = True
                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = ukhx(nrc)
                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = ukhy(nrc)

                ' Each case gets a single sextet: NorZ from pressure times length times width,
                ' NorX from shear per unit length times length, all other components 0. Example:
                ' pressure 0.2, ddan 600 and lx 80 give fci = 9600, stored as -9600.
                fci = upre(nrc) * ddan * lx
                fce = utag(nrc) * ddan

                Me.m_mod.Dati.CasSolNumero(Me.m_mod.Dati.CasNumero - 1) = 1
                ' The solution name joins the external case name, the one-based sextet index and
                ' the external node name from m3d_nomnod.
                Me.m_mod.Dati.CasSolNome(Me.m_mod.Dati.CasNumero - 1, 0) = "Caso " & lcs.nomcas_cas(ucas(nrc)) & "-" & (uses(nrc) + 1).ToString() & " Nodo " & lst.m3d_nomnod(unod(nrc)).ToString()
                Me.m_mod.Dati.CasSolNorZ(Me.m_mod.Dati.CasNumero - 1, 0) = -Math.Round(fci, 2)
                Me.m_mod.Dati.CasSolNorX(Me.m_mod.Dati.CasNumero - 1, 0) = -Math.Round(fce, 2)
                Me.m_mod.Dati.CasSolNorY(Me.m_mod.Dati.CasNumero - 1, 0) = 0.0
                Me.m_mod.Dati.CasSolMomX(Me.m_mod.Dati.CasNumero - 1, 0) = 0.0
                Me.m_mod.Dati.CasSolMomY(Me.m_mod.Dati.CasNumero - 1, 0) = 0.0
            Next nrc

            '*** Aggiunge tutti i casi slu_geo
            For nrc = 0 To gcas.Count - 1
                Me.m_mod.Dati.CasAggiungi()
                ' All slu_geo entries, including the copies of seismic slu ones, use combination 2
                ' with their stored seismic flag.
                Me.m_mod.Dati.CasImpostaNTC08Approccio1Comb2(Me.m_mod.Dati.CasNumero - 1, gsis(nrc), False)

                If gnom(nrc).Length > 0 Then
                    Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = gnom(nrc) & " (SLU Appr.1 Comb.2)"
                End If

                Me.m_mod.Dati.CasAggiungiPesoProprioFondazione(Me.m_mod.Dati.CasNumero - 1) = False
                Me.m_mod.Dati.CasAggiungiPesoProprioSottofondo(Me.m_mod.Dati.CasNumero - 1) = True
                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = gkhx(nrc)
                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = gkhy(nrc)

                fci = gpre(nrc) * ddan * lx
                fce = gtag(nrc) * ddan

                Me.m_mod.Dati.CasSolNumero(Me.m_mod.Dati.CasNumero - 1) = 1
                Me.m_mod.Dati.CasSolNome(Me.m_mod.Dati.CasNumero - 1, 0) = "Caso " & lcs.nomcas_cas(gcas(nrc)) & "-" & (gses(nrc) + 1).ToString() & " Nodo " & lst.m3d_nomnod(gnod(nrc)).ToString()
                Me.m_mod.Dati.CasSolNorZ(Me.m_mod.Dati.CasNumero - 1, 0) = -Math.Round(fci, 2)
                Me.m_mod.Dati.CasSolNorX(Me.m_mod.Dati.CasNumero - 1, 0) = -Math.Round(fce, 2)
                Me.m_mod.Dati.CasSolNorY(Me.m_mod.Dati.CasNumero - 1, 0) = 0.0
                Me.m_mod.Dati.CasSolMomX(Me.m_mod.Dati.CasNumero - 1, 0) = 0.0
                Me.m_mod.Dati.CasSolMomY(Me.m_mod.Dati.CasNumero - 1, 0) = 0.0
            Next nrc

            '*** Aggiunge tutti i casi slu equilibrio
            For nrc = 0 To ecas.Count - 1
                ' One model case per slu_equ entry, built with its stored seismic flag, which is
                ' always False on this path.
                Me.m_mod.Dati.CasAggiungi()
                Me.m_mod.Dati.CasImpostaNTC18Equilibrio(Me.m_mod.Dati.CasNumero - 1, esis(nrc), False)

                If enom(nrc).Length > 0 Then
                    Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = enom(nrc) & " (SLU EQU)"
                Else
                    Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = "Equilibrio (SLU EQU)"
                End If

                Me.m_mod.Dati.CasAggiungiPesoProprioFondazione(Me.m_mod.Dati.CasNumero - 1) = False
                Me.m_mod.Dati.CasAggiungiPesoProprioSottofondo(Me.m_mod.Dati.CasNumero - 1) = True
                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = ekhx(nrc)
                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = ekhy(nrc)

                fci = epre(nrc) * ddan * lx
                fce = etag(nrc) * ddan

                Me.m_mod.Dati.CasSolNumero(Me.m_mod.Dati.CasNumero - 1) = 1
                Me.m_mod.Dati.CasSolNome(Me.m_mod.Dati.CasNumero - 1, 0) = "Caso " & lcs.nomcas_cas(ecas(nrc)) & "-" & (eses(nrc) + 1).ToString() & " Nodo " & lst.m3d_nomnod(enod(nrc)).ToString()
                Me.m_mod.Dati.CasSolNorZ(Me.m_mod.Dati.CasNumero - 1, 0) = -Math.Round(fci, 2)
                Me.m_mod.Dati.CasSolNorX(Me.m_mod.Dati.CasNumero - 1, 0) = -Math.Round(fce, 2)
                Me.m_mod.Dati.CasSolNorY(Me.m_mod.Dati.CasNumero - 1, 0) = 0.0
                Me.m_mod.Dati.CasSolMomX(Me.m_mod.Dati.CasNumero - 1, 0) = 0.0
                Me.m_mod.Dati.CasSolMomY(Me.m_mod.Dati.CasNumero - 1, 0) = 0.0
            Next nrc

            '*** Aggiunge tutti i casi sld importati come SLE caratteristica
            For nrc = 0 To dcas.Count - 1
                Me.m_mod.Dati.CasAggiungi()
                ' sld entries become CasImpostaNTC18Sle cases with their own seismic flag, while
                ' the node and gusci loaders always pass True.
                Me.m_mod.Dati.CasImpostaNTC18Sle(Me.m_mod.Dati.CasNumero - 1, dsis(nrc), False)

                If dnom(nrc).Length > 0 Then
                    Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = dnom(nrc) & " (SLD)"
                End If

                Me.m_mod.Dati.CasAggiungiPesoProprioFondazione(Me.m_mod.Dati.CasNumero - 1) = False
                Me.m_mod.Dati.CasAggiungiPesoProprioSottofondo(Me.m_mod.Dati.CasNumero - 1) = True
                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = dkhx(nrc)
                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = dkhy(nrc)

                fci = dpre(nrc) * ddan * lx
                fce = dtag(nrc) * ddan

                Me.m_mod.Dati.CasSolNumero(Me.m_mod.Dati.CasNumero - 1) = 1
                Me.m_mod.Dati.CasSolNome(Me.m_mod.Dati.CasNumero - 1, 0) = "Caso " & lcs.nomcas_cas(dcas(nrc)) & "-" & (dses(nrc) + 1).ToString() & " Nodo " & lst.m3d_nomnod(dnod(nrc)).ToString()
                Me.m_mod.Dati.CasSolNorZ(Me.m_mod.Dati.CasNumero - 1, 0) = -Math.Round(fci, 2)
                Me.m_mod.Dati.CasSolNorX(Me.m_mod.Dati.CasNumero - 1, 0) = -Math.Round(fce, 2)
                Me.m_mod.Dati.CasSolNorY(Me.m_mod.Dati.CasNumero - 1, 0) = 0.0
                Me.m_mod.Dati.CasSolMomX(Me.m_mod.Dati.CasNumero - 1, 0) = 0.0
                Me.m_mod.Dati.CasSolMomY(Me.m_mod.Dati.CasNumero - 1, 0) = 0.0
            Next nrc

            Return True
        End Function
        ''' <summary>
        ''' Turns idmg into its gusci and sets the description before handing over to the gusci
        ''' geometry. It reads the structure file itself, separately from the load step.
        ''' </summary>
        Private Function ImportaDaPrineraMacroguscioGeometria(ByVal idmg As Integer, ByVal dp As EstDatiProgramma, ByVal opzd As OpzioniPrinera, ByVal eer As IErrAscoltatore) As Boolean
            Dim ima As Integer = -1    'indice del macroguscio
            Dim ing() As Integer
            Dim lst As p_leggi3D.LegStr
            Dim i3d As Integer = 0

            If idmg < 0 Then
                eer.Errore("L'ID del macroguscio non è valido.", LivelloErrore.Normale)
                Return False
            End If

            '*** Apre il file struttura di PrineraWin
            lst = New p_leggi3D.LegStr()
            lst.legstr(dp.DirLavoro, "struttur.str", i3d, 1, 0)

            If i3d = 0 Then
                eer.Errore("Impossibile leggere il file struttura di PrineraWin.", LivelloErrore.Normale)
                Return False
            End If

            '*** Cerca il macroguscio specificato
            ima = EstPLeggi3D.AltelinCercaMacroguscioDaId(idmg, lst)

            If ima < 0 Then
                eer.Errore("Nessun macroguscio ha l'ID specificato.", LivelloErrore.Normale)
                Return False
            End If

            '*** Ottiene la lista dei gusci del macroguscio
            ing = EstPLeggi3D.AltelinListaGusciDaMacroguscio(ima, lst)

            ' A macroguscio without gusci is refused here, before the gusci importer's own
            ' emptiness check.
            If ing.Length <= 0 Then
                eer.Errore("Il macroguscio specificato è vuoto.", LivelloErrore.Normale)
                Return False
            End If

            ' The description is set from the ID alone, before the geometry step that may still
            ' fail.
            Me.m_mod.Descrizione = EstPLeggi3D.AltelinDescrizioneMacroguscio(idmg)

            '*** Importazione della geometria dei gusci
            Return ImportaDaPrineraGusciGeometria(ing, lst, dp, opzd, eer)
        End Function
        ''' <summary>
        ''' Same lookup as the geometry step; the gusci loader then does all the work, including
        ''' clearing the case list.
        ''' </summary>
        Private Function ImportaDaPrineraMacroguscioSollecitazioni(ByVal idmg As Integer, ByVal dp As EstDatiProgramma, ByVal opzd As OpzioniPrinera, ByVal eer As IErrAscoltatore) As Boolean
            Dim ima As Integer = -1
            Dim ing() As Integer
            Dim lst As p_leggi3D.LegStr
            Dim i3d As Integer = 0

            If idmg < 0 Then
                eer.Errore("L'ID del macroguscio non è valido.", LivelloErrore.Normale)
                Return False
            End If

            '*** Apre il file struttura di PrineraWin
            lst = New p_leggi3D.LegStr()
            lst.legstr(dp.DirLavoro, "struttur.str", i3d, 1, 0)

            If i3d = 0 Then
                eer.Errore("Impossibile leggere il file struttura di PrineraWin.", LivelloErrore.Normale)
                Return False
            End If

            '*** Cerca il macroguscio specificato
            ima = EstPLeggi3D.AltelinCercaMacroguscioDaId(idmg, lst)

            If ima < 0 Then
                eer.Errore("Nessun macroguscio ha l'ID specificato.", LivelloErrore.Normale)
                Return False
            End If

            '*** Ottiene la lista dei gusci del macroguscio
            ing = EstPLeggi3D.AltelinListaGusciDaMacroguscio(ima, lst)

            ' An empty macroguscio is refused before the case list is touched.
            If ing.Length <= 0 Then
                eer.Errore("Il macroguscio specificato è vuoto.", LivelloErrore.Normale)
                Return False
            End If

            '*** Importazione delle sollecitazioni dei gusci
            Return ImportaDaPrineraGusciSollecitazioni(ing, lst, dp, opzd, eer)
        End Function
        ''' <summary>
        ''' Sets a rectangle from the bounding quadrilateral of the listed gusci. The sides are the
        ''' lengths of edges 0-1 and 1-2, the height is the mean of the two thickness extremes, and
        ''' the reference elevation is the mean of the two elevation extremes. The thickness file is
        ''' read here; the structure object comes from the caller.
        ''' </summary>
        Private Function ImportaDaPrineraGusciGeometria(ByVal indgus As IList(Of Integer), ByVal lst As p_leggi3D.LegStr, ByVal dp As EstDatiProgramma, ByVal opzd As OpzioniPrinera, ByVal eer As IErrAscoltatore) As Boolean
            '*** inizializza parametri 
            Dim fz, qfz As Double
            Dim lsp As p_leggi3D.legSpe
            Dim lxd As Double
            Dim dsr As G2dQuadrilatero              'dalla funzione di ingombro gusci
            Dim i3d As Integer = 0

            ' Refused before any file is read.
            If indgus.Count <= 0 Then
                eer.Errore("L'insieme di gusci è vuoto.", LivelloErrore.Normale)
                Return False
            End If

            '*** Legge il file degli spessori e dei gusci
            lsp = New p_leggi3D.legSpe()
            ' The thickness file is read into lsp and reuses the status variable i3d.
            lsp.legspe(dp.DirLavoro, i3d)

            If i3d = 0 Then
                eer.Errore("Impossibile leggere il file spessori di PrineraWin.", LivelloErrore.Normale)
                Return False
            End If

            '*** Legge tutti gli spessori e le quote dei gusci
            Dim fst, fsi, qsi, qst, lxd2 As Double

            ' All four extremes start at 0 and are filled by AltelinIngombroGusci together with
            ' the quadrilateral.
            fst = 0.0   'spessore maggiore
            fsi = 0.0   'spessore minore
            qsi = 0.0   'quota inferiore
            qst = 0.0   'quota superiore
            lxd = 0.0   'base
            lxd2 = 0.0  'lunghezza
            dsr = Nothing

            ' On failure AltelinIngombroGusci gets the listener, so this method returns without
            ' adding a message of its own.
            If Not EstPLeggi3D.AltelinIngombroGusci(indgus, lst, lsp, fsi, fst, qsi, qst, dsr, eer) Then
                Return False
            End If

            'se non imposta lo spessore esce
            If fst <= 0.0 Then
                eer.Errore("I gusci hanno spessore negativo o nullo.", LivelloErrore.Normale)
                Return False
            End If

            'se imposta le dimensioni in pianta>0, altrimenti esce
            lxd = G2d.DistanzaPuntoPunto(dsr.Vertice(0), dsr.Vertice(1))
            lxd2 = G2d.DistanzaPuntoPunto(dsr.Vertice(1), dsr.Vertice(2))

            ' Edge 0-1 becomes the X side and edge 1-2 the Y side. The rectangle is placed with no
            ' rotation even when the quadrilateral is turned in plan; the gusci load step passes
            ' that edge's angle to RuotaK for every sextet instead.
            If lxd <= 0.0 OrElse lxd2 <= 0.0 Then
                eer.Errore("I gusci hanno base o lunghezza negativa o nulla.", LivelloErrore.Normale)
                Return False
            End If

            '*** Le coordinate ed il piano del guscio in DolWin non è il piano principale, 
            'ma la faccia dell'elemento verso lo spessore maggiore, o il baricentro se
            'i due spessori sono uguali, per cui si deve definire l'effettivo piano secondo il 
            'programma

            '*** Quota elemento strutturale e quota fondazione
            qfz = 0.5 * (qsi + qst)     'baricentro del guscio
            ' Example: thicknesses 40 and 60 and elevations 100 and 160 give fz = 50 and qfz =
            ' 130; code 1 then puts the centre at 105, code 2 at 80.
            fz = 0.5 * (fsi + fst)      'spessore medio

            'quota Z del piano Campagna a 0 e' rispetto ad elemento struttutale,
            'quota Z a 1 e' rispetto al centro del rettangolo, a 2 alla base, a 3 delta Z designato
            Select Case opzd.MacroguscioQuotaZ
                ' The macroguscio options also apply when plain gusci are imported.
                Case 1 : Me.m_mod.Dati.FonCentro = New G3dPunto(0.0, 0.0, qfz - 0.5 * fz)
                Case 2 : Me.m_mod.Dati.FonCentro = New G3dPunto(0.0, 0.0, qfz - fz)
                Case 3 : Me.m_mod.Dati.FonCentro = New G3dPunto(0.0, 0.0, qfz - fz + opzd.MacroguscioDeltaZ)
                Case Else : Me.m_mod.Dati.FonCentro = New G3dPunto(0.0, 0.0, qfz)
            End Select

            ' Gusci footprints are always rectangular with no rotation.
            Me.m_mod.Dati.FonForma = G2d.Forma.Rettangolare
            Me.m_mod.Dati.FonRetLatoX = lxd
            Me.m_mod.Dati.FonRetLatoY = lxd2
            Me.m_mod.Dati.FonAltezza = fz
            Me.m_mod.Dati.FonRetAngoloRotazione = 0.0
            Me.m_mod.Dati.FonRetAsseRotazione = G2d.AsseCartesiano.AsseX

            Me.m_mod.Dati.FonSottofondoAltezza = opzd.SottofondoAltezza
            Me.m_mod.Dati.FonSottofondoFuoriuscita = opzd.SottofondoFuoriuscita

            'quota punto sollecitazioni rispetto a quota elemento strutturale o diversamente rispetto a quota fondazione opportunamente individuata
            If opzd.QuotaSollecitazioniDaQuotaElemento Then
                ' Same relation as the other paths: centre z plus offset z equals qfz - fz for
                ' every code when loads follow the element.
                Select Case opzd.MacroguscioQuotaZ
                    Case 1 : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(0.0, 0.0, -0.5 * fz)
                    Case 2 : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(0.0, 0.0, 0.0)
                    Case 3 : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(0.0, 0.0, -opzd.MacroguscioDeltaZ)
                    Case Else : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(0.0, 0.0, -fz)
                End Select
            Else
                ' Otherwise the offset is measured from the centre: -fz/2, 0,
                ' +MacroguscioSollecitazioniDeltaZ or -fz.
                Select Case opzd.MacroguscioSollecitazioniQuotaZ
                    Case 1 : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(0.0, 0.0, -0.5 * fz)
                    Case 2 : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(0.0, 0.0, 0.0)
                    Case 3 : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(0.0, 0.0, opzd.MacroguscioSollecitazioniDeltaZ)
                    Case Else : Me.m_mod.Dati.FonScostamentoPuntoSollecitazioni = New G3dVettore(0.0, 0.0, -fz)
                End Select
            End If

            Return True
        End Function
        ''' <summary>
        ''' Rebuilds the case list for the listed gusci. For each selected case it reads
        ''' displacements and reactions and checks that both have the same sextet count. For each
        ''' sextet it combines the result of AltelinPressioneGusci with the reactions of the nodes
        ''' the gusci touch, both about bas and both passed through RuotaK with the plan angle.
        ''' Group selection, naming and Kh rules match the node loader.
        ''' </summary>
        Private Function ImportaDaPrineraGusciSollecitazioni(ByVal indgus As IList(Of Integer), ByVal lst As p_leggi3D.LegStr, ByVal dp As EstDatiProgramma, ByVal opzd As OpzioniPrinera, ByVal eer As IErrAscoltatore) As Boolean
            Dim apc, cmp, ab, bb, dm, dk As Double
            Dim cts As NorNTC17gen18.CategoriaSottosuolo
            Dim tipcomb As Integer            'tipo di combinazione: 1=DM.2008 e 2=DM.2018
            Dim ingus() As Integer            'indice dei nodi collegati ai gusci
            Dim icsls() As Integer
            Dim lcs As p_leggi3D.LegCas
            Dim ls As p_leggi3D.LegRea
            Dim lsp As p_leggi3D.legSpe
            Dim lspg As p_leggi3D.LegSpo
            Dim lvi As p_leggi3D.LegVin
            Dim bas As G3dPunto
            Dim drb As G2dQuadrilatero
            Dim bac As G2dPunto
            Dim i3d As Integer = 0

            ' Refused before any file is read.
            If indgus.Count <= 0 Then
                eer.Errore("L'insieme di gusci è vuoto.", LivelloErrore.Normale)
                Return False
            End If

            '*** Legge il file degli spessori e dei gusci
            lsp = New p_leggi3D.legSpe()
            lsp.legspe(dp.DirLavoro, i3d)

            If (i3d = 0) Then
                eer.Errore("Impossibile leggere il file spessori di PrineraWin.", LivelloErrore.Normale)
                Return False
            End If

            '*** Legge tutti gli spessori e le quote dei gusci
            Dim ang As Double
            Dim su, sx, mx, sy As Double
            Dim fst, fsi As Double
            Dim mst, msso As Double
            Dim vg As G2dVettore
            Dim qsi, qst As Double

            fst = 0.0   'spessore maggiore
            fsi = 0.0   'spessore minore
            qsi = 0.0   'quota inferiore
            qst = 0.0   'quota superiore
            drb = Nothing

            If Not EstPLeggi3D.AltelinIngombroGusci(indgus, lst, lsp, fsi, fst, qsi, qst, drb, eer) Then
                Return False
            End If

            ' bas is the centroid of the bounding quadrilateral placed at the lowest elevation
            ' qsi; both resultants below are taken about it.
            bac = drb.Baricentro()
            bas = New G3dPunto(bac.x, bac.y, qsi)

            ' The edge vector is rounded to 4 decimals before its angle is taken, so a tiny
            ' component is dropped and an edge along an axis yields that axis's angle.
            vg = New G2dVettore(drb.Vertice(0), drb.Vertice(1))     'se angolazione non esce in modo esatto
            vg.u = Math.Round(vg.u, 4)
            vg.v = Math.Round(vg.v, 4)
            ' ang is the angle of edge 0-1, the same edge whose length became FonRetLatoX in the
            ' geometry step.
            ang = vg.Angolo()

            '*** Legge i nodi della struttura a cui è collegata
            ingus = EstPLeggi3D.AltelinListaNodiDaGusci(indgus, lst)

            ' A set of gusci touching fewer than 3 nodes is refused.
            If ingus.Length < 3 Then
                eer.Errore("I gusci non sono collegati a dei nodi.", LivelloErrore.Normale)
                Return False
            End If

            '*** Apre il file vincoli di PrineraWin
            lvi = New p_leggi3D.LegVin()
            ' The constraint file is needed by AltelinReazioneNodi for every sextet below.
            lvi.LeggiVincoli(dp.DirLavoro, i3d)

            If i3d = 0 Then
                eer.Errore("Impossibile leggere il file vincoli di PrineraWin.", LivelloErrore.Normale)
                Return False
            End If

            '*** Accelerazioni sismiche
            su = 0.0
            mx = 0.0
            sx = 0.0
            sy = 0.0
            'gestione nuovo mod. ST per NF legge variabili dal file struttur
            mst = lst.m3d_s8_ST
            msso = lst.m3d_s8_SSori
            cmp = 0.0                   'accelerazione di progetto amplificata con B so e mod_ST
            If lst.m3d_s8_ag_progetto > 0.0 Then
                cmp = ConvertiAccelerazione(lst.m3d_s8_ag_progetto, UnitaAccelerazione.Gn, UnitaAccelerazione.MetroAlSecondo2)
            End If
            apc = 0.0                   'accelerazione allo SLE amplificata con B so e mod_ST
            If lst.m3d_s8_ag_esercizio > 0.0 Then
                apc = ConvertiAccelerazione(lst.m3d_s8_ag_esercizio, UnitaAccelerazione.Gn, UnitaAccelerazione.MetroAlSecondo2)
            End If
            cts = NorNTC17gen18.CategoriaSottosuolo.A
            If msso <> 1.0 Then
                cts = NorNTC17gen18.CategoriaSottosuolo.C
            End If
            dk = NorNTC17gen18.CoefBetaEsseCap7p11pI(cmp, cts)           'coeff. beta SLD
            dm = NorNTC17gen18.CoefBetaEsseCap7p11pI(apc, cts)           'coeff. beta SLO
            'sottrae l'eventuale amplificazione msso
            cmp *= msso * mst
            apc *= msso * mst
            bb = ConvertiAccelerazione(cmp, UnitaAccelerazione.MetroAlSecondo2, UnitaAccelerazione.Gn)
            ab = ConvertiAccelerazione(apc, UnitaAccelerazione.MetroAlSecondo2, UnitaAccelerazione.Gn)
            'accelerazione al sistema delle masse
            su = Math.Max(dk * bb, 0.0)
            sx = Math.Max(dm * ab, 0.0)
            mx = Math.Max(lst.m3d_s8_statica_Sd, 0.0)
            sy = Math.Max(lst.m3d_s8_statica_Sd, 0.0)

            ' Cleared before the case file is read, so any later failure returns with only part of
            ' the list.
            Me.m_mod.Dati.CasNumero = 0

            lcs = New p_leggi3D.LegCas()
            lcs.legcas(dp.DirLavoro, "", i3d)

            If i3d = 0 Then
                eer.Errore("Impossibile leggere il file casi di PrineraWin.", LivelloErrore.Normale)
                Return False
            End If

            '*** Assegna il tipo di combinazione
            tipcomb = 0
            icsls = Nothing
            Select Case lcs.approccio_cas
                Case 1, 2 : tipcomb = lcs.approccio_cas
                Case Else
                    tipcomb = 2

                    icsls = EstPLeggi3D.AltelinListaCasiDaTipo("slu_geo", lcs)

                    If Not icsls Is Nothing AndAlso icsls.Length > 0 Then
                        tipcomb = 1
                    End If
            End Select

            ' Same family choice as in the node loader, followed by the required slu and slu_fon
            ' group.
            icsls = EstPLeggi3D.AltelinListaCasiDaTipo({"slu", "slu_fon"}, lcs)

            If icsls Is Nothing OrElse icsls.Length <= 0 Then
                'se non trova casi di tipo slu o slu_fon, esce!
                eer.Errore("Non sono stati trovati casi di carico adatti (combinazione SLU o SLU FON).", LivelloErrore.Normale)
                Return False
            End If

            ' lspg and ls are created once and read again for each case.
            lspg = New p_leggi3D.LegSpo()
            ls = New p_leggi3D.LegRea()

            '*** importa tutti i casi slu e slu_fon
            Dim nrc, nn As Integer
            Dim sols As SdcSestettoSol
            Dim ds, ag As String

            For nrc = 0 To icsls.Length - 1
                '*** aggiunge nuovo caso
                lspg.f(dp.DirLavoro, 1, lcs.nomcas_cas(icsls(nrc)), i3d)

                If i3d = 0 Then
                    eer.Errore("Impossibile leggere il file spostamenti di PrineraWin (caso " & lcs.nomcas_cas(icsls(nrc)) & ").", LivelloErrore.Normale)
                    Return False
                End If

                ls.e(dp.DirLavoro, 1, lcs.nomcas_cas(icsls(nrc)), i3d)

                If i3d = 0 Then
                    eer.Errore("Impossibile leggere le reazioni vincolari di PrineraWin (caso " & (icsls(nrc) + 1).ToString() & ").", LivelloErrore.Normale)
                    Return False
                End If

                ' Displacements and reactions must have the same sextet count, because the inner
                ' loop runs over lspg.nroses and reads both by sextet index.
                If lspg.nroses <> ls.nroses Then
                    eer.Errore("Incongruenza nel numero di sestetti tra spostamenti nodali e reazioni vincolari.", LivelloErrore.Normale)
                    Return False
                End If

                ' The model case is added only after both files of this case were read and
                ' matched.
                Me.m_mod.Dati.CasAggiungi()

                'attiva l'approccio NTC2008
                If EstPLeggi3D.AltelinCasoSismico(icsls(nrc), lcs) Then
                    If tipcomb = 1 Then
                        'importa come 2008 combinazione 1
                        Me.m_mod.Dati.CasImpostaNTC08Approccio1Comb1(Me.m_mod.Dati.CasNumero - 1, True, False)
                    Else
                        'importa come 2018 combinazione 2
                        Me.m_mod.Dati.CasImpostaNTC18Approccio2(Me.m_mod.Dati.CasNumero - 1, True, False)
                    End If
                Else
                    If tipcomb = 1 Then
                        'importa come 2008 combinazione 1
                        Me.m_mod.Dati.CasImpostaNTC08Approccio1Comb1(Me.m_mod.Dati.CasNumero - 1, False, False)
                    Else
                        'importa come 2018 combinazione 2
                        Me.m_mod.Dati.CasImpostaNTC18Approccio2(Me.m_mod.Dati.CasNumero - 1, False, False)
                    End If
                End If

                '*** importa la descrizione e le infagg
                ds = lcs.descas_cas(icsls(nrc)).Trim()
                ag = lcs.infagg_cas(icsls(nrc)).Trim()

                If ds.Length > 0 Then
                    If tipcomb = 1 Then
                        Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = ds & " (SLU Appr.1 Comb.1)"
                    Else
                        Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = ds & " (SLU Appr.2)"
                    End If
                End If

                '*** importa accelerazioni
                Me.m_mod.Dati.CasAggiungiPesoProprioFondazione(Me.m_mod.Dati.CasNumero - 1) = False
                ' Gusci cases add the subgrade self-weight but not the foundation's. The Kh rules
                ' below are those of the node loader.
                Me.m_mod.Dati.CasAggiungiPesoProprioSottofondo(Me.m_mod.Dati.CasNumero - 1) = True
                If EstPLeggi3D.AltelinCasoSismicoDin(icsls(nrc), lcs) Then
                    If ag.ToLower.Contains("(sismaxp)") Then
                        Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su
                        Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su * 0.3
                    ElseIf ag.ToLower.Contains("(sismayp)") Then
                        Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su * 0.3
                        Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su
                    Else
                        Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su
                        Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su
                    End If
                ElseIf EstPLeggi3D.AltelinCasoSismicoSta(icsls(nrc), lcs) Then
                    If ag.ToLower.Contains("(sismaxp)") Then
                        Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = mx
                        Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                    ElseIf ag.ToLower.Contains("(sismayp)") Then
                        Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                        Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = mx
                    Else
                        Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = mx
                        Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = mx
                    End If
                Else
                    Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                    Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                End If

                '*** si scrive un numero di sollecitazioni pari al numero dei sestetti
                Me.m_mod.Dati.CasSolNumero(Me.m_mod.Dati.CasNumero - 1) = 0

                '*** Legge le sollecitazioni per ogni sestetto e le trasferisce
                'al programma
                '*** Calcola la risultante delle pressioni dei gusci
                For nn = 0 To lspg.nroses - 1
                    ' For sextet nn the result of AltelinPressioneGusci, sign-flipped, gives NorZ,
                    ' MomX and MomY; NorX and NorY are first set to 0 and then filled from the
                    ' node reactions only.
                    sols = EstPLeggi3D.AltelinPressioneGusci(indgus, icsls(nrc), nn, lst, lsp, lspg, bas, eer)

                    If sols Is Nothing Then
                        eer.Errore("Impossibile calcolare la risultante delle pressioni dei gusci (caso " & (icsls(nrc) + 1).ToString() & ").", LivelloErrore.Normale)
                        Return False
                    End If

                    ' Both resultants go through RuotaK with the same angle, so they are combined
                    ' in the same axes.
                    sols.RuotaK(ang)

                    '*** Aggiunge la soluzione
                    Me.m_mod.Dati.CasSolAggiungi(Me.m_mod.Dati.CasNumero - 1)
                    ' CasSolNumero was just set to 0, so the nn-th CasSolAggiungi creates index nn
                    ' and the writes by nn below reach that solution.
                    Me.m_mod.Dati.CasSolNome(Me.m_mod.Dati.CasNumero - 1, nn) = "Caso " & lcs.nomcas_cas(icsls(nrc)) & "-" & (nn + 1).ToString()
                    Me.m_mod.Dati.CasSolNorZ(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.NorZ, 2)

                    'Il taglio non viene poiché verrà sostituito dalla risultante
                    'dei nodi.
                    Me.m_mod.Dati.CasSolNorX(Me.m_mod.Dati.CasNumero - 1, nn) = 0.0
                    Me.m_mod.Dati.CasSolNorY(Me.m_mod.Dati.CasNumero - 1, nn) = 0.0
                    Me.m_mod.Dati.CasSolMomX(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.MomX, 2)
                    Me.m_mod.Dati.CasSolMomY(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.MomY, 2)

                    '*** Legge le sollecitazioni per ogni sestetto e le 
                    'sottrae alla quota del guscio in esame.
                    sols = EstPLeggi3D.AltelinReazioneNodi(ingus, lst, lvi, nn, ls, bas)
                    ' Node reactions are subtracted from the vertical force and the moments and
                    ' replace the horizontal forces. Example: pressure NorZ 100.004 and node NorZ
                    ' 20.006 give -100.00 - 20.01 = -120.01.
                    sols.RuotaK(ang)
                    Me.m_mod.Dati.CasSolNorZ(Me.m_mod.Dati.CasNumero - 1, nn) -= Math.Round(sols.NorZ, 2)
                    Me.m_mod.Dati.CasSolNorX(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.NorX, 2)
                    Me.m_mod.Dati.CasSolNorY(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.NorY, 2)
                    Me.m_mod.Dati.CasSolMomX(Me.m_mod.Dati.CasNumero - 1, nn) -= Math.Round(sols.MomX, 2)
                    Me.m_mod.Dati.CasSolMomY(Me.m_mod.Dati.CasNumero - 1, nn) -= Math.Round(sols.MomY, 2)
                Next

                '*** duplica i casi slu e slu_fon come slu combinazione GEO
                If tipcomb = 1 AndAlso EstPLeggi3D.AltelinCasoSismico(icsls(nrc), lcs) Then
                    ' Family 1 copies each seismic case to combination 2, as the node loader does;
                    ' the copy's name, weight flags and Kh are written again, its solutions are
                    ' not.
                    Me.m_mod.Dati.CasDuplica(Me.m_mod.Dati.CasNumero - 1)
                    Me.m_mod.Dati.CasImpostaNTC08Approccio1Comb2(Me.m_mod.Dati.CasNumero - 1, True, False)

                    If ds.Length > 0 Then
                        Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = ds & " (SLU Appr.1 Comb.2)"
                    End If

                    Me.m_mod.Dati.CasAggiungiPesoProprioFondazione(Me.m_mod.Dati.CasNumero - 1) = False
                    Me.m_mod.Dati.CasAggiungiPesoProprioSottofondo(Me.m_mod.Dati.CasNumero - 1) = True
                    If EstPLeggi3D.AltelinCasoSismicoDin(icsls(nrc), lcs) Then
                        If ag.ToLower.Contains("(sismaxp)") Then
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su * 0.3
                        ElseIf ag.ToLower.Contains("(sismayp)") Then
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su * 0.3
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su
                        Else
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su
                        End If
                    ElseIf EstPLeggi3D.AltelinCasoSismicoSta(icsls(nrc), lcs) Then
                        If ag.ToLower.Contains("(sismaxp)") Then
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = mx
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                        ElseIf ag.ToLower.Contains("(sismayp)") Then
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = mx
                        Else
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = mx
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = mx
                        End If
                    Else
                        Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                        Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                    End If
                End If
            Next

            '*** importa i casi slu_geo come slu combinazione GEO
            If tipcomb = 1 Then
                ' Family 1 requires slu_geo cases; none found is a hard error.
                icsls = EstPLeggi3D.AltelinListaCasiDaTipo("slu_geo", lcs)

                If icsls Is Nothing OrElse icsls.Length <= 0 Then
                    'se non trova casi di tipo slu_geo, esce!
                    eer.Errore("Non sono stati trovati casi di carico adatti (combinazione SLU GEO).", LivelloErrore.Normale)
                    Return False
                End If

                ' slu_geo cases follow the same per-sextet reading with the combination 2 setup.
                For nrc = 0 To icsls.Length - 1
                    '*** aggiunge nuovo caso
                    lspg.f(dp.DirLavoro, 1, lcs.nomcas_cas(icsls(nrc)), i3d)

                    If i3d = 0 Then
                        eer.Errore("Impossibile leggere il file spostamenti di PrineraWin (caso " & lcs.nomcas_cas(icsls(nrc)) & ").", LivelloErrore.Normale)
                        Return False
                    End If

                    ls.e(dp.DirLavoro, 1, lcs.nomcas_cas(icsls(nrc)), i3d)

                    If i3d = 0 Then
                        eer.Errore("Impossibile leggere le reazioni vincolari di PrineraWin (caso " & (icsls(nrc) + 1).ToString() & ").", LivelloErrore.Normale)
                        Return False
                    End If

                    If lspg.nroses <> ls.nroses Then
                        eer.Errore("Incongruenza nel numero di sestetti tra spostamenti nodali e reazioni vincolari.", LivelloErrore.Normale)
                        Return False
                    End If

                    Me.m_mod.Dati.CasAggiungi()

                    'attiva l'approccio NTC2008 GEO
                    If EstPLeggi3D.AltelinCasoSismico(icsls(nrc), lcs) Then
                        Me.m_mod.Dati.CasImpostaNTC08Approccio1Comb2(Me.m_mod.Dati.CasNumero - 1, True, False)
                    Else
                        Me.m_mod.Dati.CasImpostaNTC08Approccio1Comb2(Me.m_mod.Dati.CasNumero - 1, False, False)
                    End If

                    '*** importa la descrizione e le infagg
                    ds = lcs.descas_cas(icsls(nrc)).Trim()
                    ag = lcs.infagg_cas(icsls(nrc)).Trim()

                    If ds.Length > 0 Then
                        Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = ds & " (SLU Appr.1 Comb.2)"
                    End If

                    '*** importa accelerazioni
                    Me.m_mod.Dati.CasAggiungiPesoProprioFondazione(Me.m_mod.Dati.CasNumero - 1) = False
                    Me.m_mod.Dati.CasAggiungiPesoProprioSottofondo(Me.m_mod.Dati.CasNumero - 1) = True
                    If EstPLeggi3D.AltelinCasoSismicoDin(icsls(nrc), lcs) Then
                        If ag.ToLower.Contains("(sismaxp)") Then
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su * 0.3
                        ElseIf ag.ToLower.Contains("(sismayp)") Then
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su * 0.3
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su
                        Else
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su
                        End If
                    ElseIf EstPLeggi3D.AltelinCasoSismicoSta(icsls(nrc), lcs) Then
                        If ag.ToLower.Contains("(sismaxp)") Then
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = mx
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                        ElseIf ag.ToLower.Contains("(sismayp)") Then
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = mx
                        Else
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = mx
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = mx
                        End If
                    Else
                        Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                        Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                    End If

                    '*** si scrive un numero di sollecitazioni pari al numero dei sestetti
                    Me.m_mod.Dati.CasSolNumero(Me.m_mod.Dati.CasNumero - 1) = 0

                    '*** Legge le sollecitazioni per ogni sestetto e le trasferisce
                    'al programma
                    '*** Calcola la risultante delle pressioni dei gusci
                    For nn = 0 To lspg.nroses - 1
                        sols = EstPLeggi3D.AltelinPressioneGusci(indgus, icsls(nrc), nn, lst, lsp, lspg, bas, eer)

                        If sols Is Nothing Then
                            eer.Errore("Impossibile calcolare la risultante delle pressioni dei gusci (caso " & (icsls(nrc) + 1).ToString() & ").", LivelloErrore.Normale)
                            Return False
                        End If

                        sols.RuotaK(ang)

                        '*** Aggiunge la soluzione
                        Me.m_mod.Dati.CasSolAggiungi(Me.m_mod.Dati.CasNumero - 1)
                        Me.m_mod.Dati.CasSolNome(Me.m_mod.Dati.CasNumero - 1, nn) = "Caso " & lcs.nomcas_cas(icsls(nrc)) & "-" & (nn + 1).ToString()
                        Me.m_mod.Dati.CasSolNorZ(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.NorZ, 2)

                        'Il taglio non viene poiché verrà sostituito dalla risultante
                        'dei nodi.
                        Me.m_mod.Dati.CasSolNorX(Me.m_mod.Dati.CasNumero - 1, nn) = 0.0
                        Me.m_mod.Dati.CasSolNorY(Me.m_mod.Dati.CasNumero - 1, nn) = 0.0
                        Me.m_mod.Dati.CasSolMomX(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.MomX, 2)
                        Me.m_mod.Dati.CasSolMomY(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.MomY, 2)

                        '*** Legge le sollecitazioni per ogni sestetto e le 
                        'sottrae alla quota del guscio in esame.
                        sols = EstPLeggi3D.AltelinReazioneNodi(ingus, lst, lvi, nn, ls, bas)
                        sols.RuotaK(ang)
                        Me.m_mod.Dati.CasSolNorZ(Me.m_mod.Dati.CasNumero - 1, nn) -= Math.Round(sols.NorZ, 2)
                        Me.m_mod.Dati.CasSolNorX(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.NorX, 2)
                        Me.m_mod.Dati.CasSolNorY(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.NorY, 2)
                        Me.m_mod.Dati.CasSolMomX(Me.m_mod.Dati.CasNumero - 1, nn) -= Math.Round(sols.MomX, 2)
                        Me.m_mod.Dati.CasSolMomY(Me.m_mod.Dati.CasNumero - 1, nn) -= Math.Round(sols.MomY, 2)
                    Next
                Next
            End If

            '*** importa i casi slu_equ come slu combinazione EQU
            If opzd.ImportaSollEqu Then
                ' slu_equ cases are optional; none found gives only a Lieve-level warning.
                icsls = EstPLeggi3D.AltelinListaCasiDaTipo("slu_equ", lcs)

                If icsls Is Nothing OrElse icsls.Length <= 0 Then
                    'se non trova casi di tipo slu_equ, esce con un warning
                    eer.Errore("Attenzione: non sono stati trovati casi di carico adatti (combinazione SLU EQU).", LivelloErrore.Lieve)
                Else
                    For nrc = 0 To icsls.Length - 1
                        '*** aggiunge nuovo caso
                        lspg.f(dp.DirLavoro, 1, lcs.nomcas_cas(icsls(nrc)), i3d)

                        If i3d = 0 Then
                            eer.Errore("Impossibile leggere il file spostamenti di PrineraWin (caso " & lcs.nomcas_cas(icsls(nrc)) & ").", LivelloErrore.Normale)
                            Return False
                        End If

                        ls.e(dp.DirLavoro, 1, lcs.nomcas_cas(icsls(nrc)), i3d)

                        If i3d = 0 Then
                            eer.Errore("Impossibile leggere le reazioni vincolari di PrineraWin (caso " & (icsls(nrc) + 1).ToString() & ").", LivelloErrore.Normale)
                            Return False
                        End If

                        If lspg.nroses <> ls.nroses Then
                            eer.Errore("Incongruenza nel numero di sestetti tra spostamenti nodali e reazioni vincolari.", LivelloErrore.Normale)
                            Return False
                        End If

                        ' Equilibrium setup with the seismic flag of the external case.
                        Me.m_mod.Dati.CasAggiungi()

                        'attiva l'approccio NTC2018
                        If EstPLeggi3D.AltelinCasoSismico(icsls(nrc), lcs) Then
                            Me.m_mod.Dati.CasImpostaNTC18Equilibrio(Me.m_mod.Dati.CasNumero - 1, True, False)
                        Else
                            Me.m_mod.Dati.CasImpostaNTC18Equilibrio(Me.m_mod.Dati.CasNumero - 1, False, False)
                        End If

                        '*** importa la descrizione e le infagg
                        ds = lcs.descas_cas(icsls(nrc)).Trim()
                        ag = lcs.infagg_cas(icsls(nrc)).Trim()

                        If ds.Length > 0 Then
                            Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = ds & " (SLU EQU)"
                        Else
                            Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = "Equilibrio (SLU EQU)"
                        End If

                        '*** importa accelerazioni
                        Me.m_mod.Dati.CasAggiungiPesoProprioFondazione(Me.m_mod.Dati.CasNumero - 1) = False
                        Me.m_mod.Dati.CasAggiungiPesoProprioSottofondo(Me.m_mod.Dati.CasNumero - 1) = True
                        If EstPLeggi3D.AltelinCasoSismicoDin(icsls(nrc), lcs) Then
                            If ag.ToLower.Contains("(sismaxp)") Then
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su * 0.3
                            ElseIf ag.ToLower.Contains("(sismayp)") Then
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su * 0.3
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su
                            Else
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = su
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = su
                            End If
                        ElseIf EstPLeggi3D.AltelinCasoSismicoSta(icsls(nrc), lcs) Then
                            If ag.ToLower.Contains("(sismaxp)") Then
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = mx
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                            ElseIf ag.ToLower.Contains("(sismayp)") Then
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = mx
                            Else
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = mx
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = mx
                            End If
                        Else
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                        End If

                        '*** si scrive un numero di sollecitazioni pari al numero dei sestetti
                        Me.m_mod.Dati.CasSolNumero(Me.m_mod.Dati.CasNumero - 1) = 0

                        '*** Legge le sollecitazioni per ogni sestetto e le trasferisce
                        'al programma
                        '*** Calcola la risultante delle pressioni dei gusci
                        For nn = 0 To lspg.nroses - 1
                            sols = EstPLeggi3D.AltelinPressioneGusci(indgus, icsls(nrc), nn, lst, lsp, lspg, bas, eer)

                            If sols Is Nothing Then
                                eer.Errore("Impossibile calcolare la risultante delle pressioni dei gusci (caso " & (icsls(nrc) + 1).ToString() & ").", LivelloErrore.Normale)
                                Return False
                            End If

                            sols.RuotaK(ang)

                            '*** Aggiunge la soluzione
                            Me.m_mod.Dati.CasSolAggiungi(Me.m_mod.Dati.CasNumero - 1)
                            Me.m_mod.Dati.CasSolNome(Me.m_mod.Dati.CasNumero - 1, nn) = "Caso " & lcs.nomcas_cas(icsls(nrc)) & "-" & (nn + 1).ToString()
                            Me.m_mod.Dati.CasSolNorZ(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.NorZ, 2)

                            'Il taglio non viene poiché verrà sostituito dalla risultante
                            'dei nodi.
                            Me.m_mod.Dati.CasSolNorX(Me.m_mod.Dati.CasNumero - 1, nn) = 0.0
                            Me.m_mod.Dati.CasSolNorY(Me.m_mod.Dati.CasNumero - 1, nn) = 0.0
                            Me.m_mod.Dati.CasSolMomX(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.MomX, 2)
                            Me.m_mod.Dati.CasSolMomY(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.MomY, 2)

                            '*** Legge le sollecitazioni per ogni sestetto e le 
                            'sottrae alla quota del guscio in esame.
                            sols = EstPLeggi3D.AltelinReazioneNodi(ingus, lst, lvi, nn, ls, bas)
                            sols.RuotaK(ang)
                            Me.m_mod.Dati.CasSolNorZ(Me.m_mod.Dati.CasNumero - 1, nn) -= Math.Round(sols.NorZ, 2)
                            Me.m_mod.Dati.CasSolNorX(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.NorX, 2)
                            Me.m_mod.Dati.CasSolNorY(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.NorY, 2)
                            Me.m_mod.Dati.CasSolMomX(Me.m_mod.Dati.CasNumero - 1, nn) -= Math.Round(sols.MomX, 2)
                            Me.m_mod.Dati.CasSolMomY(Me.m_mod.Dati.CasNumero - 1, nn) -= Math.Round(sols.MomY, 2)
                        Next
                    Next
                End If
            End If

            '*** importa i casi sld come sle caratteristica
            If opzd.ImportaSollSld Then
                icsls = EstPLeggi3D.AltelinListaCasiDaTipo("sld", lcs)

                If icsls Is Nothing OrElse icsls.Length <= 0 Then
                    'se non trova casi di tipo sld, esce con un warning
                    eer.Errore("Attenzione: non sono stati trovati casi di carico adatti (combinazione SLD).", LivelloErrore.Lieve)
                Else
                    For nrc = 0 To icsls.Length - 1
                        '*** aggiunge nuovo caso
                        lspg.f(dp.DirLavoro, 1, lcs.nomcas_cas(icsls(nrc)), i3d)

                        If i3d = 0 Then
                            eer.Errore("Impossibile leggere il file spostamenti di PrineraWin (caso " & lcs.nomcas_cas(icsls(nrc)) & ").", LivelloErrore.Normale)
                            Return False
                        End If

                        ls.e(dp.DirLavoro, 1, lcs.nomcas_cas(icsls(nrc)), i3d)

                        If i3d = 0 Then
                            eer.Errore("Impossibile leggere le reazioni vincolari di PrineraWin (caso " & (icsls(nrc) + 1).ToString() & ").", LivelloErrore.Normale)
                            Return False
                        End If

                        If lspg.nroses <> ls.nroses Then
                            eer.Errore("Incongruenza nel numero di sestetti tra spostamenti nodali e reazioni vincolari.", LivelloErrore.Normale)
                            Return False
                        End If

                        ' sld cases always use CasImpostaNTC18Sle with True and take their Kh from
                        ' sx or sy.
                        Me.m_mod.Dati.CasAggiungi()

                        'attiva l'approccio NTC2018 Sle
                        Me.m_mod.Dati.CasImpostaNTC18Sle(Me.m_mod.Dati.CasNumero - 1, True, False)

                        '*** importa la descrizione e le infagg
                        ds = lcs.descas_cas(icsls(nrc)).Trim()
                        ag = lcs.infagg_cas(icsls(nrc)).Trim()

                        If ds.Length > 0 Then
                            Me.m_mod.Dati.CasNome(Me.m_mod.Dati.CasNumero - 1) = ds & " (SLD)"
                        End If

                        '*** importa accelerazione
                        Me.m_mod.Dati.CasAggiungiPesoProprioFondazione(Me.m_mod.Dati.CasNumero - 1) = False
                        Me.m_mod.Dati.CasAggiungiPesoProprioSottofondo(Me.m_mod.Dati.CasNumero - 1) = True
                        ' Dynamic sld cases use sx, static ones sy, with the same direction tags
                        ' as elsewhere.
                        If EstPLeggi3D.AltelinCasoSismicoDin(icsls(nrc), lcs) Then
                            If ag.ToLower.Contains("(sismaxp)") Then
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = sx
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = sx * 0.3
                            ElseIf ag.ToLower.Contains("(sismayp)") Then
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = sx * 0.3
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = sx
                            Else
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = sx
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = sx
                            End If
                        ElseIf EstPLeggi3D.AltelinCasoSismicoSta(icsls(nrc), lcs) Then
                            If ag.ToLower.Contains("(sismaxp)") Then
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = sy
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                            ElseIf ag.ToLower.Contains("(sismayp)") Then
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = sy
                            Else
                                Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = sy
                                Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = sy
                            End If
                        Else
                            Me.m_mod.Dati.CasSismaKhX(Me.m_mod.Dati.CasNumero - 1) = 0.0
                            Me.m_mod.Dati.CasSismaKhY(Me.m_mod.Dati.CasNumero - 1) = 0.0
                        End If

                        '*** si scrive un numero di sollecitazioni pari al numero dei sestetti
                        Me.m_mod.Dati.CasSolNumero(Me.m_mod.Dati.CasNumero - 1) = 0

                        '*** Legge le sollecitazioni per ogni sestetto e le trasferisce
                        'al programma
                        '*** Calcola la risultante delle pressioni dei gusci
                        For nn = 0 To lspg.nroses - 1
                            sols = EstPLeggi3D.AltelinPressioneGusci(indgus, icsls(nrc), nn, lst, lsp, lspg, bas, eer)

                            If sols Is Nothing Then
                                eer.Errore("Impossibile calcolare la risultante delle pressioni dei gusci (caso " & (icsls(nrc) + 1).ToString() & ").", LivelloErrore.Normale)
                                Return False
                            End If

                            sols.RuotaK(ang)

                            '*** Aggiunge la soluzione
                            Me.m_mod.Dati.CasSolAggiungi(Me.m_mod.Dati.CasNumero - 1)
                            Me.m_mod.Dati.CasSolNome(Me.m_mod.Dati.CasNumero - 1, nn) = "Caso " & lcs.nomcas_cas(icsls(nrc)) & "-" & (nn + 1).ToString()
                            Me.m_mod.Dati.CasSolNorZ(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.NorZ, 2)

                            'Il taglio non viene poiché verrà sostituito dalla risultante
                            'dei nodi.
                            Me.m_mod.Dati.CasSolNorX(Me.m_mod.Dati.CasNumero - 1, nn) = 0.0
                            Me.m_mod.Dati.CasSolNorY(Me.m_mod.Dati.CasNumero - 1, nn) = 0.0
                            Me.m_mod.Dati.CasSolMomX(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.MomX, 2)
                            Me.m_mod.Dati.CasSolMomY(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.MomY, 2)

                            '*** Legge le sollecitazioni per ogni sestetto e le 
                            'sottrae alla quota del guscio in esame.
                            sols = EstPLeggi3D.AltelinReazioneNodi(ingus, lst, lvi, nn, ls, bas)
                            sols.RuotaK(ang)
                            Me.m_mod.Dati.CasSolNorZ(Me.m_mod.Dati.CasNumero - 1, nn) -= Math.Round(sols.NorZ, 2)
                            Me.m_mod.Dati.CasSolNorX(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.NorX, 2)
                            Me.m_mod.Dati.CasSolNorY(Me.m_mod.Dati.CasNumero - 1, nn) = -Math.Round(sols.NorY, 2)
                            Me.m_mod.Dati.CasSolMomX(Me.m_mod.Dati.CasNumero - 1, nn) -= Math.Round(sols.MomX, 2)
                            Me.m_mod.Dati.CasSolMomY(Me.m_mod.Dati.CasNumero - 1, nn) -= Math.Round(sols.MomY, 2)
                        Next
                    Next
                End If
            End If

            ' Success even when the optional groups were empty and only warnings were raised.
            Return True
        End Function
        ''' <summary>
        ''' Assigns checks to every model case in order and stops at the first case that cannot get
        ''' any. Cases whose name contains "(SLU EQU)" get the equilibrium checks proposed by the
        ''' model. All others get geotechnical checks: forced to Comportamento.Drenato, NonDrenato
        ''' or both for MetodoAnalisiGeo 1, 2 or 3, proposed by the model for any other value.
        ''' </summary>
        Private Function AssegnaDaPrineraVerificheCasi(ByVal opzd As OpzioniPrinera, ByVal eer As IErrAscoltatore) As Boolean
            Dim mig As Boolean
            Dim nrc As Integer

            For nrc = 0 To Me.m_mod.Dati.CasNumero - 1
                mig = True

                ' EQU cases are found only through their name, which is why every importer puts
                ' "(SLU EQU)" into the name of such cases.
                If Me.m_mod.Dati.CasNome(nrc).Contains("(SLU EQU)") Then
                    mig = Me.m_mod.ProponiVerificheEqu(nrc)
                Else
                    Select Case opzd.MetodoAnalisiGeo
                        ' The forced assignments always count as success; only the two Proponi
                        ' calls can report failure.
                        Case 1 : Me.m_mod.AssegnaVerificheGeo(nrc, Comportamento.Drenato) : mig = True
                        Case 2 : Me.m_mod.AssegnaVerificheGeo(nrc, Comportamento.NonDrenato) : mig = True
                        ' Code 3 joins both Comportamento flags with Or, so both behaviours are
                        ' checked for that case.
                        Case 3 : Me.m_mod.AssegnaVerificheGeo(nrc, Comportamento.Drenato Or Comportamento.NonDrenato) : mig = True
                        Case Else : mig = Me.m_mod.ProponiVerificheGeo(nrc)
                    End Select
                End If

                ' On failure the caller, not this method, restores ControllaOgniDatoInserito.
                If Not mig Then
                    eer.Errore("Impossibile assegnare le verifiche da eseguire, controllare la stratigrafia e la quota della fondazione.", LivelloErrore.Normale)
                    Return False
                End If
            Next

            Return True
        End Function

        '*** Funzioni pubbliche di ICloneable
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            ' The interface method and the typed Clone both go through the copy constructor.
            Return Me.Clone()
        End Function
        ''' <summary>
        ''' The typed overload spares callers a cast; it returns a new DBIperFond holding the cloned
        ''' model and origin record.
        ''' </summary>
        Public Overloads Function Clone() As DBIperFond
            Return New DBIperFond(Me)
        End Function

        '*** Funzioni pubbliche di confronto
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Nothing and any other type are never equal to an instance.
            If obj Is Nothing OrElse Not TypeOf (obj) Is DBIperFond Then
                Return False
            End If

            Dim db As DBIperFond = DirectCast(obj, DBIperFond)

            ' Object.Equals treats two Nothing fields as equal and otherwise defers to the fields'
            ' own Equals, so equality is exactly the equality of both fields.
            If Not Object.Equals(Me.m_mod, db.m_mod) Then
                Return False
            End If
            If Not Object.Equals(Me.m_du, db.m_du) Then
                Return False
            End If

            Return True
        End Function
        Public Shared Operator =(ByVal a As DBIperFond, ByVal b As DBIperFond) As Boolean
            ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
            ' False.
            If CObj(a) Is Nothing Then
                Return CObj(b) Is Nothing
            End If

            Return a.Equals(b)
        End Operator
        Public Shared Operator <>(ByVal a As DBIperFond, ByVal b As DBIperFond) As Boolean
            ' Defined through =, so the two operators can never disagree, Nothing operands
            ' included.
            Return Not (a = b)
        End Operator

        '*** Classe con le opzioni di importazione da Prinera Win
        <Serializable()> _
        Public NotInheritable Class OpzioniPrinera
            ''' <summary>
            ''' Lo spessore del magroncino
            ''' </summary>
            ''' <remarks></remarks>
            Private m_mag_h As Double
            ''' <summary>
            ''' La fuoriuscita del magroncino
            ''' </summary>
            ''' <remarks></remarks>
            Private m_mag_f As Double
            ''' <summary>
            ''' Il metodo di analisi geotecnica 
            ''' </summary>
            ''' <remarks></remarks>
            Private m_met_ang As Integer
            ''' <summary>
            ''' La quota Z della fondazione all'interno del nodo
            ''' </summary>
            ''' <remarks></remarks>
            Private m_nod_qz As Integer
            ''' <summary>
            ''' La quota Z della fondazione all'interno della travata
            ''' </summary>
            ''' <remarks></remarks>
            Private m_tra_qz As Integer
            ''' <summary>
            ''' La quota Z della fondazione all'interno del macroguscio
            ''' </summary>
            ''' <remarks></remarks>
            Private m_gus_qz As Integer
            ''' <summary>
            ''' Il delta Z della fondazione all'interno del nodo
            ''' </summary>
            ''' <remarks></remarks>
            Private m_nod_sqz As Double
            ''' <summary>
            ''' Il delta Z della fondazione all'interno della travata
            ''' </summary>
            ''' <remarks></remarks>
            Private m_tra_sqz As Double
            ''' <summary>
            ''' Il delta Z della fondazione all'interno del macroguscio
            ''' </summary>
            ''' <remarks></remarks>
            Private m_gus_sqz As Double
            ''' <summary>
            ''' Indica se le sollecitazioni sono valutate rispetto alla quota dell'elemento
            ''' strutturale
            ''' </summary>
            ''' <remarks></remarks>
            Private m_sz_da_qz As Boolean
            ''' <summary>
            ''' La quota Z a cui individuare la sollecitazione nel nodo
            ''' </summary>
            ''' <remarks></remarks>
            Private m_nod_ssz As Integer
            ''' <summary>
            ''' La quota Z a cui individuare la sollecitazione nella travata
            ''' </summary>
            ''' <remarks></remarks>
            Private m_tra_ssz As Integer
            ''' <summary>
            ''' La quota Z a cui individuare la sollecitazione nel macroguscio
            ''' </summary>
            ''' <remarks></remarks>
            Private m_gus_ssz As Integer
            ''' <summary>
            ''' Il delta Z a cui individuare la sollecitazione nel nodo
            ''' </summary>
            ''' <remarks></remarks>
            Private m_nod_ssdz As Double
            ''' <summary>
            ''' Il delta Z a cui individuare la sollecitazione nella travata
            ''' </summary>
            ''' <remarks></remarks>
            Private m_tra_ssdz As Double
            ''' <summary>
            ''' Il delta Z a cui individuare la sollecitazione nel macroguscio
            ''' </summary>
            ''' <remarks></remarks>
            Private m_gus_ssdz As Double
            ''' <summary>
            ''' Indica se importare le sollecitazioni SLU_EQU
            ''' </summary>
            ''' <remarks></remarks>
            Private m_imp_equ As Boolean
            ''' <summary>
            ''' Indica se importare le sollecitazioni SLD
            ''' </summary>
            ''' <remarks></remarks>
            Private m_imp_sld As Boolean

            ''' <summary>
            ''' Defaults: subgrade height and projection 10; MetodoAnalisiGeo 0, so checks are
            ''' proposed by the model; nodes and gusci placed at the element elevation through code
            ''' 0, travate with code 1; load point following the element elevation; node load code 2
            ''' used only if that flag is turned off; slu_equ import off and sld import on.
            ''' </summary>
            Public Sub New()
                Me.m_mag_h = 10.0
                Me.m_mag_f = 10.0
                Me.m_met_ang = 0
                Me.m_nod_qz = 0
                Me.m_tra_qz = 1
                Me.m_gus_qz = 0
                Me.m_nod_sqz = 0.0
                Me.m_tra_sqz = 0.0
                Me.m_gus_sqz = 0.0
                Me.m_sz_da_qz = True
                Me.m_nod_ssz = 2
                Me.m_tra_ssz = 0
                Me.m_gus_ssz = 0
                Me.m_nod_ssdz = 0.0
                Me.m_tra_ssdz = 0.0
                Me.m_gus_ssdz = 0.0
                Me.m_imp_equ = False
                Me.m_imp_sld = True
            End Sub

            ''' <summary>
            ''' Copied to FonSottofondoAltezza by every geometry import. The base-depth rule lowers
            ''' the reference by this height only when both subgrade values are positive.
            ''' </summary>
            Public Property SottofondoAltezza() As Double
                Get
                    Return Me.m_mag_h
                End Get
                Set(ByVal value As Double)
                    Me.m_mag_h = value
                End Set
            End Property
            ''' <summary>
            ''' Copied to FonSottofondoFuoriuscita by every geometry import; a zero here also turns
            ''' off the height term of the base-depth rule.
            ''' </summary>
            Public Property SottofondoFuoriuscita() As Double
                Get
                    Return Me.m_mag_f
                End Get
                Set(ByVal value As Double)
                    Me.m_mag_f = value
                End Set
            End Property
            ''' <summary>
            ''' Values 1, 2 and 3 force the behaviour in AssegnaDaPrineraVerificheCasi; any other
            ''' value asks the model to propose checks.
            ''' </summary>
            Public Property MetodoAnalisiGeo() As Integer
                Get
                    Return Me.m_met_ang
                End Get
                Set(ByVal value As Integer)
                    Me.m_met_ang = value
                End Set
            End Property
            ''' <summary>
            ''' Code for the node centre: 1, 2 and 3 place it below the node elevation as shown in
            ''' ImportaDaPrineraNodoGeometria; 0 or any other value puts it at the node elevation.
            ''' </summary>
            Public Property NodoQuotaZ() As Integer
                Get
                    Return Me.m_nod_qz
                End Get
                Set(ByVal value As Integer)
                    Me.m_nod_qz = value
                End Set
            End Property
            ''' <summary>
            ''' Same codes for travate, applied to the lower end of the first asta.
            ''' </summary>
            Public Property TravataQuotaZ() As Integer
                Get
                    Return Me.m_tra_qz
                End Get
                Set(ByVal value As Integer)
                    Me.m_tra_qz = value
                End Set
            End Property
            ''' <summary>
            ''' Same codes, used by both the macroguscio and the plain gusci imports.
            ''' </summary>
            Public Property MacroguscioQuotaZ() As Integer
                Get
                    Return Me.m_gus_qz
                End Get
                Set(ByVal value As Integer)
                    Me.m_gus_qz = value
                End Set
            End Property
            ''' <summary>
            ''' Used only with code 3: added to the centre elevation, and subtracted from the
            ''' load-point offset when QuotaSollecitazioniDaQuotaElemento is True.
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
            ''' Same role as NodoDeltaZ, for travate.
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
            ''' Same role as NodoDeltaZ, for macroguscio and gusci imports.
            ''' </summary>
            Public Property MacroguscioDeltaZ() As Double
                Get
                    Return Me.m_gus_sqz
                End Get
                Set(ByVal value As Double)
                    Me.m_gus_sqz = value
                End Set
            End Property
            ''' <summary>
            ''' True: the load-point offset follows the centre code, so the point always lands at
            ''' the element elevation minus the footprint height. False: the *SollecitazioniQuotaZ
            ''' codes choose the offset on their own.
            ''' </summary>
            Public Property QuotaSollecitazioniDaQuotaElemento() As Boolean
                Get
                    Return Me.m_sz_da_qz
                End Get
                Set(ByVal value As Boolean)
                    Me.m_sz_da_qz = value
                End Set
            End Property
            ''' <summary>
            ''' Read only when QuotaSollecitazioniDaQuotaElemento is False. Code 2, the default,
            ''' puts the load point at the centre; code 1 half the height below it; code 3 at the
            ''' delta; others the full height below.
            ''' </summary>
            Public Property NodoSollecitazioniQuotaZ() As Integer
                Get
                    Return Me.m_nod_ssz
                End Get
                Set(ByVal value As Integer)
                    Me.m_nod_ssz = value
                End Set
            End Property
            ''' <summary>
            ''' Same codes as NodoSollecitazioniQuotaZ, for travate.
            ''' </summary>
            Public Property TravataSollecitazioniQuotaZ() As Integer
                Get
                    Return Me.m_tra_ssz
                End Get
                Set(ByVal value As Integer)
                    Me.m_tra_ssz = value
                End Set
            End Property
            ''' <summary>
            ''' Same codes, for macroguscio and gusci imports.
            ''' </summary>
            Public Property MacroguscioSollecitazioniQuotaZ() As Integer
                Get
                    Return Me.m_gus_ssz
                End Get
                Set(ByVal value As Integer)
                    Me.m_gus_ssz = value
                End Set
            End Property
            ''' <summary>
            ''' Used with code 3 and added to the centre elevation with its own sign, unlike
            ''' NodoDeltaZ, which is subtracted in the other branch.
            ''' </summary>
            Public Property NodoSollecitazioniDeltaZ() As Double
                Get
                    Return Me.m_nod_ssdz
                End Get
                Set(ByVal value As Double)
                    Me.m_nod_ssdz = value
                End Set
            End Property
            ''' <summary>
            ''' Same role as NodoSollecitazioniDeltaZ, for travate.
            ''' </summary>
            Public Property TravataSollecitazioniDeltaZ() As Double
                Get
                    Return Me.m_tra_ssdz
                End Get
                Set(ByVal value As Double)
                    Me.m_tra_ssdz = value
                End Set
            End Property
            ''' <summary>
            ''' Same role as NodoSollecitazioniDeltaZ, for macroguscio and gusci imports.
            ''' </summary>
            Public Property MacroguscioSollecitazioniDeltaZ() As Double
                Get
                    Return Me.m_gus_ssdz
                End Get
                Set(ByVal value As Double)
                    Me.m_gus_ssdz = value
                End Set
            End Property
            ''' <summary>
            ''' When True, slu_equ cases are imported as equilibrium cases; a missing group then
            ''' gives only a Lieve-level warning.
            ''' </summary>
            Public Property ImportaSollEqu() As Boolean
                Get
                    Return Me.m_imp_equ
                End Get
                Set(ByVal value As Boolean)
                    Me.m_imp_equ = value
                End Set
            End Property
            ''' <summary>
            ''' When True, sld cases are imported with coefficients sx and sy; a missing group gives
            ''' only a Lieve-level warning.
            ''' </summary>
            Public Property ImportaSollSld() As Boolean
                Get
                    Return Me.m_imp_sld
                End Get
                Set(ByVal value As Boolean)
                    Me.m_imp_sld = value
                End Set
            End Property

        End Class

    End Class

End Namespace
