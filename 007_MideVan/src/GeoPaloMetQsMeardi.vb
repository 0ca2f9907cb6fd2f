' Computes the limit lateral friction of a pile in coarse-grained soil from the fresh concrete
' pressure against the shaft wall and the soil friction angle. It also writes the matching report
' text. CalcolaQs runs three base-class summation steps in order. The per-layer override CalcolaFs
' uses CalcolaPres to get the concrete pressure, capped at a limiting depth and reduced by pore
' pressure, and multiplies it by tan of each friction angle value. The two instance parameters,
' concrete unit weight and limiting depth, are shared by the calculation, validation, copy,
' equality and XML round trip. The shared Indicato overloads decide suitability from pile
' execution mode and soil class.
Imports System.Xml

''' <summary>
''' Metodo per il calcolo dell'attrito laterale secondo Meardi (1983).
''' Questo metodo e' applicabile a terreni non coesivi, solo per pali trivellati.
''' </summary>
''' <remarks></remarks>
<Serializable> _
Public NotInheritable Class GeoPaloMetQsMeardi
  Inherits GeoPaloMetQs

  ''' <summary>
  ''' Unit weight of the concrete. The constructor default is 0.0025 kg/cm³, and Controlla reports
  ''' an error when it is zero or negative.
  ''' </summary>
  Private m_gc As Double
  ''' <summary>
  ''' Depth beyond which the concrete pressure stops growing. The default is 1000 cm, and it must be
  ''' positive for Controlla to pass.
  ''' </summary>
  Private m_zm As Double

#Region "Relazione di calcolo"
  ''' <summary>
  ''' Bare method name, reused by Nome(Boolean) and Descrizione(Boolean).
  ''' </summary>
  Public Overloads Shared Function Nome() As String
    Return "Meardi"
  End Function
  Public Overloads Shared Function Descrizione() As String
    Return "Metodo proposto da Meardi (1983). " & _
    "Questo metodo e' applicabile a terreni non coesivi, solo per pali trivellati."
  End Function
  ''' <summary>
  ''' Puts both explanatory sentences into one paragraph bound to rl, then appends the formula as a
  ''' separate paragraph.
  ''' </summary>
  Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
    Dim rp As New RelEParagrafo(rl)
    rp.Inserisci("L'attrito laterale è valutato in funzione della pressione del cls durante il getto e dall'angolo di resistenza al taglio del terreno, fino al raggiungimento di un valore asintotico ad una certa profondità. L'espressione proposta da Meardi (1983) è riportata di seguito.")

    rp.Inserisci(" Questo metodo e' applicabile a terreni non coesivi, solo per pali trivellati.")
    RelFormula(rl)
  End Sub
  ''' <summary>
  ''' Builds the formula as consecutive text runs, so insertion order is the reading order. Runs in
  ''' Greek style turn "g" and "j" into gamma and phi, and the subscript style marks "s,lim", "c"
  ''' and "max". The paragraph is created unbound and only attached by the final Aggiungi.
  ''' </summary>
  Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)
    Dim rp As New RelEParagrafo()
    Dim t As RelTesto

    ' fs,lim = gc z tan(F')
    t = New RelTesto
    t.Stringa = "f"
    rp.Inserisci(t)

    t = New RelTesto
    t.Stringa = "s,lim"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
    rp.Inserisci(t)

    t = New RelTesto
    t.Stringa = " = "
    rp.Inserisci(t)

    t = New RelTesto
    t.Stringa = "g"
    t.StileCrea()
    t.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
    rp.Inserisci(t)

    t = New RelTesto
    t.Stringa = "c"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
    rp.Inserisci(t)

    t = New RelTesto
    t.Stringa = " z tan"
    rp.Inserisci(t)

    t = New RelTesto
    t.Stringa = "j"
    t.StileCrea()
    t.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
    rp.Inserisci(t)

    t = New RelTesto
    t.Stringa = "'"
    rp.Inserisci(t)

    t = New RelTesto
    t.Stringa = " (costante per z>z"
    rp.Inserisci(t)

    t = New RelTesto
    t.Stringa = "max"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
    rp.Inserisci(t)

    t = New RelTesto
    t.Stringa = ")"
    rp.Inserisci(t)

    rl.Aggiungi(rp)
  End Sub
#End Region

#Region "Indicazione"

  ''' <summary>
  ''' Restituisce l'indicazione all'uso del metodo, con la classe del terreno indicata.
  ''' </summary>
  ''' <param name="ms">Modalita di esecuzione del palo</param>
  ''' <param name="ct">Classe del terreno di interesse</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
    ' Only coarse-grained soil can be suitable, and then only for bored and continuous flight
    ' auger piles. Every other category, and any execution mode not listed, falls through to
    ' NonIndicato.
    If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa Then
      Select Case ms
        Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Avvitato
          Return Geo.MCalIndicazione.NonIndicato
        Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua
          Return Geo.MCalIndicazione.Indicato
        Case Geo.ModEsecPalo.Micropalo
          Return Geo.MCalIndicazione.NonIndicato
      End Select
    End If
    Return Geo.MCalIndicazione.NonIndicato
  End Function

  ''' <summary>
  ''' Restituisce l'indicazione al metodo per le rocce, qui sempre <see cref="Geo.MCalIndicazione.NonIndicato"/>.
  ''' </summary>
  ''' <param name="ms">Modalita esecutiva del palo</param>
  ''' <param name="ct">Classe della roccia</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione
    ' Rock never qualifies, whatever the execution mode.
    Return Geo.MCalIndicazione.NonIndicato
  End Function
#End Region

#Region "Calcolo"

#Region "Calcolo metodo"
  ''' <summary>
  ''' Outputs are zeroed first, so an early return yields all zeros. dz is the depth of the point
  ''' below the ground top PaTerZ0, and z is that depth capped at zmax. Example: PaTerZ0 = 0, point
  ''' at -1500 cm, zmax 1000 gives z = 1000. With gc 0.0025 that gives sc = 2.5, and with pore
  ''' pressure 0.8 it gives sh = 1.7.
  ''' </summary>
  Private Shared Sub CalcolaPres( _
      ByVal dp As GeoDatiPalo, ByVal iqc As Integer, ByVal zmax As Double, ByVal gc As Double, _
      ByRef sc As Double, ByRef sn As Double, ByRef sh As Double)

    sc = 0.0
    sn = 0.0
    sh = 0.0

    Dim dz As Double = dp.PaTerZ0 - dp.QcZ(iqc).Coordinata
    ' A point at or above the ground top gets no pressure at all.
    If dz <= 0.0 Then
      Return
    End If

    ' Approfondimento
    Dim z As Double = 0.0
    If (dz > zmax) Then
      z = zmax
    Else
      z = dz
    End If

    ' Negative pore pressure is clamped to zero, and sh is clamped so the effective pressure is
    ' never negative.
    sn = dp.QcTensPressNeut(iqc)
    sn = Math.Max(sn, 0.0)
    sc = Math.Max(gc * z, 0.0)
    sh = Math.Max(sc - sn, 0.0)
  End Sub
#End Region

  ''' <summary>
  ''' Peso di volume del getto cls.
  ''' </summary>
  ''' <value></value>
  ''' <remarks></remarks>
  Public Property GammaCls() As Double
    Get
      Return Me.m_gc
    End Get
    Set(ByVal value As Double)
      Me.m_gc = value
    End Set
  End Property

  ''' <summary>
  ''' Approfondimento massimo per il calcolo delle tensioni orizzontali
  ''' </summary>
  ''' <value></value>
  ''' <remarks></remarks>
  Public Property ApprofondimentoMax() As Double
    Get
      Return Me.m_zm
    End Get
    Set(ByVal value As Double)
      Me.m_zm = value
    End Set
  End Property

  ''' <summary>
  ''' Costruttore
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New()
    ' Valori di default caratteristici
    ' peso di volume del cls
    Me.m_gc = 0.0025 ' kg/cmc
    Me.m_zm = 1000 ' cm
  End Sub

  ''' <summary>
  ''' Costruttore secondario
  ''' </summary>
  ''' <param name="gc">Peso di volume del getto cls</param>
  ''' <param name="zm">Approfondimento limite delle pressioni orizzontali</param>
  ''' <remarks></remarks>
  Public Sub New(ByVal gc As Double, ByVal zm As Double)
    ' Goes through the properties without any range check; non-positive values only surface when
    ' Controlla runs.
    Me.GammaCls = gc
    Me.ApprofondimentoMax = zm
  End Sub

  ''' <summary>
  ''' Costruttore di copia
  ''' </summary>
  ''' <param name="m">Oggetto da copiare</param>
  ''' <remarks></remarks>
  Public Sub New(ByVal m As GeoPaloMetQsMeardi)
    ' Base state is copied first, then the two parameters of this method.
    MyBase.New(m)
    Me.m_gc = m.m_gc
    Me.m_zm = m.m_zm
  End Sub
#Region "Calcolo su strato"
  ''' <summary>
  ''' Calcola l'attrito laterale su uno strato
  ''' </summary>
  ''' <param name="dp"></param>
  ''' <param name="ida"></param>
  ''' <param name="iqc"></param>
  ''' <param name="fsic"></param>
  ''' <param name="rel"></param>
  ''' <param name="eer"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Protected Overrides Function CalcolaFs(ByVal dp As GeoDatiPalo,
                                         ByVal ida As Integer, ByVal iqc As Integer,
                                         ByVal fsic As GeoPalo.OpzCalcolo,
                                         ByVal rel As GeoPalo.OpzRelazione,
                                         ByVal eer As IErrAscoltatoreEsteso) As Boolean
    ' Clears the compression and tension friction of every value before any check, so a failed
    ' check or liquefied soil leaves zeros rather than old results. This runs only when the point
    ' has a valid layer index.
    If (dp.QcStratoInd(iqc) >= 0) Then
      For i = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
        dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(i, iqc) = 0.0
        dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(i, iqc) = 0.0
      Next
    End If
    ' Controlla i dati
    If (Not Me.ControllaDatiPerQs(dp, ida, iqc, 1, rel, eer)) Then
      ' Data check failed: returns False with the results already zeroed.
      Return False
    End If

    ' Liquefied soil counts as success with zero friction, which the clearing above has already
    ' stored.
    If Not dp.QcLiqOk(iqc) Then
      ' Terreno liquefatto
      If Not rel Is Nothing Then
        Dim rp As New RelEParagrafo(rel.Relazione)
        rp.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
      End If
      Return True
    End If
    Dim s As Double = 0.0
    Dim un As Double = 0.0
    Dim sh As Double = 0.0
    ' Pressures depend only on the point, so they are computed once and shared by every friction
    ' angle value of the layer.
    Me.CalcolaPres(dp, iqc, Me.m_zm, Me.m_gc, s, un, sh)
    ' One friction angle per parameter value of the layer, kept for the report below.
    Dim fi(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1) As Double
    For i = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
      ' Angle in degrees, optionally replaced by the factored value when the soil partial factor
      ' is in use.
      fi(i) = dp.QcStrato(iqc).Fi(i) ' angolo resistenza al taglio del terreno
      If (fsic.UsaFsTerreno) Then
        fi(i) = fsic.FsTerreno.FiCorretto(fi(i))
      End If

      ' tan(fi)
      Dim tfi As Double = Math.Tan(fi(i) * Math.PI / 180.0)
      ' Attrito
      Dim f As Double = sh * tfi
      ' Attrito con condizione di trazione
      Dim ft As Double = f * fsic.QsCoeffTraz

      ' Example: sh = 1.7 and an angle of 30° give tan = 0.577 and f ≈ 0.98. With QsCoeffTraz 0.7
      ' the tension value ft ≈ 0.69.
      dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(i, iqc) = f
      dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(i, iqc) = ft
    Next

    If Not rel Is Nothing Then
      Dim oUmis As UMis.OpzTesto = UMis.OpzTesto.Predefinito
      Dim rp As New RelEParagrafo(rel.Relazione)
      rp.Inserisci("Il valore della pressione tra palo e terreno, funzione dell'approfondimento z, è ")
      ' The pore pressure subtraction is shown only when it is positive; otherwise the report
      ' gives only the concrete term.
      If un > 0.0 Then
        rp.Inserisci("(")
        rp.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        rp.Inserisci("cls", RelStileTes.RelPosTesto.Pedice)
        rp.Inserisci(" × z - ")
        rp.Inserisci("u")
        rp.Inserisci(")")
        rp.Inserisci(" = ")
        rp.Inserisci("(")
        rp.Inserisci(s, UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oUmis.OpzioniNumero)
        rp.Inserisci(" - ")
        rp.Inserisci(un, UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oUmis.OpzioniNumero)
        rp.Inserisci(") = ")
      Else
        rp.Inserisci("(")
        rp.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        rp.Inserisci("cls", RelStileTes.RelPosTesto.Pedice)
        rp.Inserisci(" × z) = ")
      End If
      ' The final pressure is printed with full unit options, while the intermediate terms above
      ' use number options only.
      rp.Inserisci(sh, UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oUmis)
      rp.Inserisci(". ")

      ' With a single value, the text gives the angle, its tangent and the friction in one
      ' sentence. The angle subscript is d when the soil factor is applied and k otherwise.
      If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
        rp.Inserisci("L'angolo di resistenza al taglio del terreno ")
        rp.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        rp.Inserisci("'")
        If fsic.UsaFsTerreno Then
          rp.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
        Else
          rp.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
        End If
        rp.Inserisci(" è ")
        rp.Inserisci(fi(0), UMisGrandezza.AngoloPiano, rel.UMSistema, oUmis)
        rp.Inserisci(", da cui tan(")
        rp.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        ' The tangent is recomputed from fi(0) and shown with two decimals.
        rp.Inserisci(String.Format(") = {0:N2}", Math.Tan(fi(0) * Math.PI / 180.0)))
        rp.Inserisci(". L'attrito laterale calcolato vale ")
        rp.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oUmis)
        rp.Inserisci(".")
      Else
        ' Valori multipli
        rp.Inserisci(String.Format("L'angolo di resistenza al taglio del terreno vale ({0} valori) ", dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero))
        ' With several values, the angles are listed as bare numbers, followed by the angle unit
        ' symbol once.
        rp.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        rp.Inserisci("'")
        If fsic.UsaFsTerreno Then
          rp.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
        Else
          rp.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
        End If
        rp.Inserisci(" = ")
        For i = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
          If i > 0 Then rp.Inserisci(", ")
          rp.Inserisci(fi(i), UMisGrandezza.AngoloPiano, rel.UMSistema, oUmis.OpzioniNumero)
        Next
        rp.Inserisci(" ")
        rp.Inserisci(UMisGrandezza.AngoloPiano, rel.UMSistema, oUmis.OpzioniSimbolo)
        rp.Inserisci(".")

        ' Friction values go in a separate paragraph, again as bare numbers with the stress unit
        ' symbol once.
        rp = New RelEParagrafo(rel.Relazione)
        rp.Inserisci("I valori di attrito laterale calcolati sono: ")
        For i = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
          If i > 0 Then rp.Inserisci(", ")
          rp.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(i, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oUmis.OpzioniNumero)
        Next
        rp.Inserisci(" ")
        rp.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oUmis.OpzioniSimbolo)
        rp.Inserisci(".")
      End If

    End If

    Return True
  End Function
#End Region


  Public Overrides Function CalcolaQs(ByVal dp As GeoDatiPalo, ByVal ist As Integer,
    ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione,
    ByVal eer As IErrAscoltatoreEsteso) As Boolean

    ' Step 1 returns the index used by steps 2 and 3, negative on error. Steps 2 and 3 must then
    ' both succeed, in this order.
    Dim ida As Integer = CalcolaQsConSommaFs1(dp, ist, Geo.MCalPaloQs.Meardi, 1, fsic, orel, eer)
    If ida < 0 Then Return False ' c'e' un errore

    If Not Me.CalcolaQsConSommaFs2(dp, ist, ida, fsic, orel, eer) Then Return False
    If Not Me.CalcolaQsConSommaFs3(dp, ist, ida, fsic, orel, eer) Then Return False

    Return True

  End Function

  Public Overrides Function Indicato( _
      ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
    ' The method name is written first, so the report shows the method even when it is then
    ' rejected.
    GeoPalo.AggiungiTestoRelMetodo(Me.Nome(True), rl)

    ' Estraggo il terreno
    Dim t As GeoTerreno = dp.StTerreno(ist)
    If t Is Nothing Then
      ' Layer number shown one-based.
      GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If
    ' Rock or any other non-soil type is rejected before the class-based check.
    If t.Tipo <> Geo.TipoTerreno.Terreno Then
      GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If
    ' Final verdict comes from the shared overload using the pile execution mode and the soil
    ' class.
    Dim ris As Geo.MCalIndicazione = GeoPaloMetQsMeardi.Indicato(dp.Palo.Tipo, t.ClasseTerreno)
    GeoPalo.AggiungiTestoRelIdoneita(ris, rl)
    Return ris
  End Function
#End Region

#Region "ElementoSU"

  ''' <summary>
  ''' Impostazione con valori di default del metodo.
  ''' </summary>
  ''' <remarks></remarks>
  Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
    ' Procedura standard
    Me.GammaCls = 0.0025
    ' Resets both parameters to the constructor defaults; dp, ist and liv do not affect them.
    Me.ApprofondimentoMax = 1000
  End Sub

  ''' <summary>
  ''' Restituisce una stringa con il nome dell'elemento.
  ''' <param name="ns">Se vero inserisce il nome completo, altrimenti solo il nome</param>
  ''' </summary>
  ''' <value></value>
  ''' <remarks></remarks>
  Public Overrides Function Nome(ByVal ns As Boolean) As String
    ' True returns the bare name; False wraps it as "Metodo "Meardi".".
    If ns Then
      Return Nome()
    Else
      Return String.Format("Metodo ""{0}"".", Nome())
    End If
  End Function

  Public Overrides Function Descrizione(ByVal ino As Boolean) As String
    If ino Then
      Return "Metodo " & Nome() & ". " & GeoPaloMetQsMeardi.Descrizione()
    Else
      Return GeoPaloMetQsMeardi.Descrizione()
    End If
  End Function

#End Region

#Region "Controllo"

  ''' <summary>
  ''' Counts only the errors added here, as the difference in the listener's error count. The result
  ''' is 0 when both parameters are positive.
  ''' </summary>
  Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
    Dim err0 As Integer = aee.NumeroErrori

    If (Me.m_gc <= 0.0) Then
      GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "peso di volume del cls nullo", Nothing, aee)
    End If
    If (Me.m_zm <= 0.0) Then
      GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "approfondimento limite nullo", Nothing, aee)
    End If

    Return aee.NumeroErrori - err0
  End Function

#End Region

#Region "Clone"

  Public Overrides Function Clone() As GeoPaloMetQs
    Return New GeoPaloMetQsMeardi(Me)
  End Function

#End Region

#Region "Operators"
  ''' <summary>
  ''' Base equality is checked first, then the type and both parameters by exact floating-point
  ''' comparison.
  ''' </summary>
  Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
    If Not MyBase.Equals(obj) Then
      Return False
    End If

    If obj Is Nothing Then
      Return False
    End If

    If Not TypeOf obj Is GeoPaloMetQsMeardi Then
      Return False
    End If

    Dim a As GeoPaloMetQsMeardi = DirectCast(obj, GeoPaloMetQsMeardi)

    If (Me.m_gc <> a.m_gc) Then Return False
    If (Me.m_zm <> a.m_zm) Then Return False

    Return True
  End Function

  Public Overloads Shared Operator =(ByVal a As GeoPaloMetQsMeardi, ByVal b As GeoPaloMetQsMeardi) As Boolean
    ' Two Nothing operands are equal; Nothing against an instance is not.
    If a Is Nothing Then
      Return b Is Nothing
    End If
    Return a.Equals(b)
  End Operator
  Public Overloads Shared Operator <>(ByVal a As GeoPaloMetQsMeardi, ByVal b As GeoPaloMetQsMeardi) As Boolean
    Return Not (a = b)
  End Operator

#End Region

#Region "XML"
  ''' <summary>
  ''' Writes the version and both parameters as attributes, then the base content nested inside this
  ''' element before closing it.
  ''' </summary>
  Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
    ' Elemento
    wrt.WriteStartElement("GeoPaloMetQsMeardi", ns_uri)

    ' Versione
    wrt.WriteAttributeString("versione", ns_uri, "1.0")

    wrt.WriteAttributeString("gc", ns_uri, XmlConvert.ToString(Me.m_gc))
    wrt.WriteAttributeString("zm", ns_uri, XmlConvert.ToString(Me.m_zm))

    ' Salva classe madre
    MyBase.ConvertiInXml(wrt, ns_uri)

    wrt.WriteEndElement()
  End Sub

  Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
    ' The reader must be positioned on this class's element.
    If (rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQsMeardi") Then
      Throw New ErrXmlConvNomeElementoException("GeoPaloMetQsMeardi", rdr.LocalName)
    End If

    ' The version must be the first attribute, and only "1.0" is accepted.
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQsMeardi", "versione")
    End If

    Select Case rdr.Value
      Case "1.0" ' Forma attuale
      Case Else
        Throw New ErrXmlConvVersioneException("GeoPaloMetQsMeardi", rdr.Value)
    End Select

    ' Scan attributes
    While (rdr.MoveToNextAttribute)
      ' Unknown attributes are skipped. If gc or zm is missing, the current value is kept.
      Select Case rdr.LocalName
        Case "gc"
          Me.m_gc = XmlConvert.ToDouble(rdr.Value)
        Case "zm"
          Me.m_zm = XmlConvert.ToDouble(rdr.Value)
        Case Else
          ' Ignora
      End Select
    End While
    ' Returning to the element is needed so Depth reflects the element itself and not an
    ' attribute.
    rdr.MoveToElement() ' Ritorna alla radice

    Dim d As Integer = rdr.Depth

    ' Scan elementi
    rdr.Read() ' Lavora sull'elemento
    ' An empty element has no nested base content to read.
    If (rdr.Depth <= d) Then
      Return
    End If

    While (rdr.Depth > d)
      ' The first child element is handed to the base class, after which the reader is moved past
      ' the end of this element. Non-element nodes are skipped.
      If (rdr.NodeType = XmlNodeType.Element) Then
        Select Case rdr.LocalName
          Case Else
            ' Prova Classe madre
            MyBase.ConvertiDaXml(rdr, ns_uri)
            XmlConv.XmlEsciDaElemento(rdr, d)
            Return
        End Select
      End If
      rdr.Read()
    End While
  End Sub

  ''' <summary>
  ''' Element name, prefixed with the namespace prefix only when one is given.
  ''' </summary>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "GeoPaloMetQsMeardi"
    Else
      Return ns_prefix & ":GeoPaloMetQsMeardi"
    End If
  End Function

#End Region

End Class
