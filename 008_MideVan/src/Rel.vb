''' <summary>
''' Shared helpers for building reports: covers, default styles, image sizing and measurement text.
''' </summary>
Public Module Rel

#Region "Generatori di relazioni"
  ''' <summary>
  ''' Eventuale funzione che genera una relazione
  ''' </summary>
  Public Delegate Function GeneraRelazione() As RelRelazione
#End Region

#Region "Copertina standard"
  ''' <summary>
  ''' Crea nella relazione "rl" una copertina standard
  ''' </summary>
  Public Sub CreaCopertinaStandard( _
    rl As RelRelazione, _
    dirlav As String, nomfil As String, _
    Optional rimg As RelEImmagine = Nothing, _
    Optional descr As String = "", _
    Optional nomestud As String = "", _
    Optional indistud As String = "")


    'Copertina corrente
    Dim cop As RelCopertina = rl.Copertina
    ' The cover is cleared first, so each call replaces any previous cover instead of adding to
    ' it.
    cop.Svuota()

    'Crea lo stile paragrafo per il titolo
    Dim stilepar As New RelStilePar()
    stilepar.Nome = "mideVan Titolo Copertina"
    stilepar.Allineamento = RelStilePar.RelAllTesto.Centro
    stilepar.StileTesto.CarAltezza = 18
    ' Paragraphs below refer to this style only by name, so this name and each NomeStile must
    ' match exactly.
    rl.Stili.StiParInserisci(stilepar)

    'Crea lo stile paragrafo per il sottotitolo
    stilepar = New RelStilePar()
    stilepar.Nome = "mideVan SottoTitolo Copertina"
    stilepar.Allineamento = RelStilePar.RelAllTesto.Centro
    stilepar.StileTesto.CarAltezza = 14
    rl.Stili.StiParInserisci(stilepar)

    'Crea lo stile paragrafo per il testo
    stilepar = New RelStilePar()
    stilepar.Nome = "mideVan Testo Copertina"
    stilepar.Allineamento = RelStilePar.RelAllTesto.Centro
    stilepar.StileTesto.CarAltezza = 12
    rl.Stili.StiParInserisci(stilepar)

    'Crea lo stile immagine per l'immagine
    Dim stileimg As New RelStileImg()
    stileimg.Nome = "mideVan Immagine Copertina"
    stileimg.Allineamento = RelStileImg.RelAllImmagine.Centro
    rl.Stili.StiImgInserisci(stileimg)

    'Aggiunge il titolo instato nello stile
    Dim par As New RelEParagrafo()
    par.TipoStile = RelEParagrafo.RelStiParTipo.Nome
    par.NomeStile = "mideVan Titolo Copertina"
    Dim txt As New RelTesto()
    txt.Stringa = "Relazione di Calcolo"
    par.Inserisci(txt)
    cop.TitInserisci(par)

    'Aggiunge il percorso nello stile
    If descr <> String.Empty Then
      par = New RelEParagrafo()
      par.TipoStile = RelEParagrafo.RelStiParTipo.Nome
      par.NomeStile = "mideVan SottoTitolo Copertina"
      txt = New RelTesto()
      txt.Stringa = "Descrizione: " & descr.Trim()
      par.Inserisci(txt)
      cop.STitInserisci(par)

      par = New RelEParagrafo()
      par.TipoStile = RelEParagrafo.RelStiParTipo.Nome
      par.NomeStile = "mideVan SottoTitolo Copertina"
      txt = New RelTesto()
      ' Each part is trimmed and joined with the platform separator, e.g. " C:\lav " and "a.dat"
      ' give "Nome: C:\lav\a.dat".
      txt.Stringa = "Nome: " & dirlav.Trim() & System.IO.Path.DirectorySeparatorChar & nomfil.Trim()
      par.Inserisci(txt)
      cop.STitInserisci(par)
    End If

    ' With images disabled, rimg is ignored even when passed, and no temporary logo file is
    ' written.
    If rl.OpzioniRelazione.InsImmagini Then
      'Aggiunge l'immagine di default se non è passata
      If rimg Is Nothing Then
        ' GetTempFileName creates an empty .tmp file; the format is given explicitly on save and
        ' on assign because the extension does not say JPEG.
        Dim nf As String = System.IO.Path.GetTempFileName()
        App.LogoCdmQuadrato().Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
        rimg = New RelEImmagine()
        rimg.ImgAssegna(nf, RelImmagine.RelImgFormato.Jpg)
      End If

      'Inserisce l'immagine nello stile e nella copertina
      rimg.TipoStile = RelEImmagine.RelStiImgTipo.Nome
      rimg.NomeStile = "mideVan Immagine Copertina"
      cop.ImgImmagine = rimg
    End If

    'Aggiunge il nome dello studio
    If nomestud <> String.Empty Then
      par = New RelEParagrafo()
      par.TipoStile = RelEParagrafo.RelStiParTipo.Nome
      par.NomeStile = "mideVan Testo Copertina"
      txt = New RelTesto()
      txt.Stringa = nomestud
      par.Inserisci(txt)
      cop.TesInserisci(par)
    End If

    'Aggiunge l'indirizzo dello studio
    If indistud <> String.Empty Then
      par = New RelEParagrafo()
      par.TipoStile = RelEParagrafo.RelStiParTipo.Nome
      par.NomeStile = "mideVan Testo Copertina"
      txt = New RelTesto()
      txt.Stringa = indistud
      par.Inserisci(txt)
      cop.TesInserisci(par)
    End If

    'Aggiunge la data e l'ora correnti
    Dim str As String = System.DateTime.Now.ToLongTimeString() & " " & System.DateTime.Now.ToLongDateString()
    par = New RelEParagrafo()
    par.TipoStile = RelEParagrafo.RelStiParTipo.Nome
    par.NomeStile = "mideVan Testo Copertina"
    txt = New RelTesto()
    txt.Stringa = str
    par.Inserisci(txt)
    cop.TesInserisci(par)

  End Sub

  ''' <summary>
  ''' Crea nella relazione "rl" una copertina standard <br/>
  ''' A ogni riga di ogni testo viene dato lo stesso stile presente nel nome
  ''' </summary>
  Public Sub CreaCopertinaStandard( _
    rl As RelRelazione, _
    titolo As String(), _
    sottotitolo As String(), _
    rimg As RelEImmagine, _
    testo1 As String(), _
    testo2 As String())

    'Copertina corrente
    Dim cop As RelCopertina = rl.Copertina
    ' Unlike the other overload, no date and no fixed title are added; every line comes from the
    ' arrays.
    cop.Svuota()

    'Crea lo stile paragrafo per il titolo
    Dim stilepar As RelStilePar
    ' Each style is created only when its array has at least one line, so a Nothing or empty title
    ' gives no title at all.
    If titolo IsNot Nothing AndAlso titolo.Length > 0 Then
      stilepar = New RelStilePar()
      stilepar.Nome = "mideVan Titolo Copertina"
      stilepar.Allineamento = RelStilePar.RelAllTesto.Centro
      stilepar.StileTesto.CarAltezza = 18
      rl.Stili.StiParInserisci(stilepar)
    End If

    'Crea lo stile paragrafo per il sottotitolo
    If sottotitolo IsNot Nothing AndAlso sottotitolo.Length > 0 Then
      stilepar = New RelStilePar()
      stilepar.Nome = "mideVan SottoTitolo Copertina"
      stilepar.Allineamento = RelStilePar.RelAllTesto.Centro
      stilepar.StileTesto.CarAltezza = 14
      rl.Stili.StiParInserisci(stilepar)
    End If

    'Crea lo stile paragrafo per il testo 1
    If testo1 IsNot Nothing AndAlso testo1.Length > 0 Then
      stilepar = New RelStilePar()
      ' Names end in 1 and 2 so the two text blocks are styled apart from each other and from the
      ' other overload's "mideVan Testo Copertina".
      stilepar.Nome = "mideVan Testo Copertina 1"
      stilepar.Allineamento = RelStilePar.RelAllTesto.Centro
      stilepar.StileTesto.CarAltezza = 12
      rl.Stili.StiParInserisci(stilepar)
    End If

    'Crea lo stile paragrafo per il testo 2
    If testo2 IsNot Nothing AndAlso testo2.Length > 0 Then
      stilepar = New RelStilePar()
      stilepar.Nome = "mideVan Testo Copertina 2"
      ' The second text block is left aligned; every other cover part is centred.
      stilepar.Allineamento = RelStilePar.RelAllTesto.Sinistra
      stilepar.StileTesto.CarAltezza = 12
      rl.Stili.StiParInserisci(stilepar)
    End If

    'Crea lo stile immagine per l'immagine
    If rl.OpzioniRelazione.InsImmagini Then
      Dim stileimg As New RelStileImg()
      stileimg.Nome = "mideVan Immagine Copertina"
      stileimg.Allineamento = RelStileImg.RelAllImmagine.Centro
      rl.Stili.StiImgInserisci(stileimg)
    End If

    'Aggiunge il titolo instato nello stile
    Dim par As RelEParagrafo
    Dim txt As RelTesto
    Dim i As Integer
    If titolo IsNot Nothing Then
      For i = 0 To titolo.Length - 1
        par = New RelEParagrafo()
        par.TipoStile = RelEParagrafo.RelStiParTipo.Nome
        par.NomeStile = "mideVan Titolo Copertina"
        txt = New RelTesto()
        txt.Stringa = titolo(i)
        par.Inserisci(txt)
        cop.TitInserisci(par)
      Next
    End If

    'Aggiunge il sottotitolo nello stile
    If sottotitolo IsNot Nothing Then
      For i = 0 To sottotitolo.Length - 1
        par = New RelEParagrafo()
        par.TipoStile = RelEParagrafo.RelStiParTipo.Nome
        par.NomeStile = "mideVan SottoTitolo Copertina"
        txt = New RelTesto()
        txt.Stringa = sottotitolo(i)
        par.Inserisci(txt)
        cop.STitInserisci(par)
      Next
    End If

    'Aggiunge l'immagine di default se non è passata
    If rl.OpzioniRelazione.InsImmagini Then
      If rimg Is Nothing Then
        Dim nf As String = System.IO.Path.GetTempFileName()
        App.LogoCdmQuadrato().Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
        rimg = New RelEImmagine()
        rimg.ImgAssegna(nf, RelImmagine.RelImgFormato.Jpg)
      End If

      'Inserisce l'immagine nello stile e nella copertina
      rimg.TipoStile = RelEImmagine.RelStiImgTipo.Nome
      rimg.NomeStile = "mideVan Immagine Copertina"
      cop.ImgImmagine = rimg
    End If

    'Aggiunge il testo1
    If testo1 IsNot Nothing Then
      ' A blank paragraph is added before the lines whenever the array is not Nothing, even when
      ' it is empty, to separate this block from the one above.
      par = New RelEParagrafo()
      par.TipoStile = RelEParagrafo.RelStiParTipo.Nome
      par.NomeStile = "mideVan Testo Copertina 1"
      txt = New RelTesto()
      txt.Stringa = String.Empty
      par.Inserisci(txt)
      cop.TesInserisci(par)

      For i = 0 To testo1.Length - 1
        par = New RelEParagrafo()
        par.TipoStile = RelEParagrafo.RelStiParTipo.Nome
        par.NomeStile = "mideVan Testo Copertina 1"
        txt = New RelTesto()
        txt.Stringa = testo1(i)
        par.Inserisci(txt)
        cop.TesInserisci(par)
      Next
    End If

    'Aggiunge il testo2
    If testo2 IsNot Nothing Then
      ' Same blank spacer for the second block, placed after all of testo1.
      par = New RelEParagrafo()
      par.TipoStile = RelEParagrafo.RelStiParTipo.Nome
      par.NomeStile = "mideVan Testo Copertina 2"
      txt = New RelTesto()
      txt.Stringa = String.Empty
      par.Inserisci(txt)
      cop.TesInserisci(par)

      For i = 0 To testo2.Length - 1
        par = New RelEParagrafo()
        par.TipoStile = RelEParagrafo.RelStiParTipo.Nome
        par.NomeStile = "mideVan Testo Copertina 2"
        txt = New RelTesto()
        txt.Stringa = testo2(i)
        par.Inserisci(txt)
        cop.TesInserisci(par)
      Next
    End If

  End Sub
#End Region

#Region "Assegnamento degli stili"
  ''' <summary>
  ''' Assegna alla relazione lo stile degli oggetti come risulta dai parametri passati
  ''' </summary>
  Public Sub AssegnaStileParagrafoStandard(rl As RelRelazione, _
                                           Optional ac As Integer = 12, Optional nf As String = "Times New Roman", _
                                           Optional allin As RelStilePar.RelAllTesto = RelStilePar.RelAllTesto.Sinistra, _
                                           Optional nsti As String = "MideVan Paragrafo")

    'Crea lo stile paragrafo 
    Dim stilepar As New RelStilePar()
    stilepar.Nome = nsti
    stilepar.Allineamento = allin
    stilepar.StileTesto.CarAltezza = ac
    stilepar.StileTesto.CarNome = nf
    rl.Stili.StiParInserisci(stilepar)
    ' The style is inserted before it is applied, because ParApplicaStile receives only its name.
    rl.ParApplicaStile(stilepar.Nome)
  End Sub

  ''' <summary>
  ''' Assegna alla relazione lo stile delle tabella come risulta dai parametri passati
  ''' </summary>
  Public Sub AssegnaStileTabellaStandard(rl As RelRelazione, _
                                         Optional ac As Integer = 12, Optional nf As String = "Times New Roman", _
                                         Optional allin As RelStileTab.RelAllTabella = RelStileTab.RelAllTabella.Centro, _
                                         Optional nsti As String = "MideVan Tabella")

    'Crea lo stile tabella
    Dim stiletab As New RelStileTab()
    stiletab.Nome = nsti
    stiletab.Allineamento = allin
    stiletab.StileTesto.CarAltezza = ac
    stiletab.StileTesto.CarNome = nf
    rl.Stili.StiTabInserisci(stiletab)
    ' Inserted before applying, as for paragraphs, since TabApplicaStile receives only the name.
    rl.TabApplicaStile(stiletab.Nome)

  End Sub

  ''' <summary>
  ''' Assegna alla relazione lo stile delle immagini come risulta dai parametri passati
  ''' </summary>
  Public Sub AssegnaStileImmagineStandard(rl As RelRelazione, _
                                               Optional ac As Integer = 12, Optional nf As String = "Times New Roman", _
                                               Optional allin As RelStileImg.RelAllImmagine = RelStileImg.RelAllImmagine.Centro, _
                                               Optional nsti As String = "MideVan Immagine")


    'Crea lo stile immagine
    Dim stileimg As New RelStileImg()
    stileimg.Nome = nsti
    stileimg.Allineamento = allin
    stileimg.StileTesto.CarAltezza = ac
    stileimg.StileTesto.CarNome = nf
    rl.Stili.StiImgInserisci(stileimg)
    ' Inserted before applying, as for paragraphs, since ImgApplicaStile receives only the name.
    rl.ImgApplicaStile(stileimg.Nome)

  End Sub
#End Region

#Region "Funzioni di supporto generali"
  ''' <summary>
  ''' Determina le dimensioni dell'immagine al volo <br/>
  ''' bm e hm sono la base massima e l'altezza massima <br/>
  ''' In ingresso iw e ih saranno la dimensione originale. In uscita la nuova dimensione <br/>
  ''' In ingresso ipix è la dimensione originale in pixels
  ''' </summary>
  Public Sub DimensioniImmagine(i As RelImmagine, bm As Single, hm As Single, ByRef iw As Single, ByRef ih As Single, ByRef ipix As System.Drawing.Size)

    'Recupera le dimensioni del testo
    WGdi.DimensioniImmagineMm(i.FileNomeCompleto(), iw, ih, ipix)
    ' WGdi's sizes are divided by 10 here (150 becomes 15), so bm, hm and the style's Base and
    ' Altezza must be given in the resulting unit, not in WGdi's.
    iw = iw / 10
    ih = ih / 10

    'Controlla il ridimensionamento
    If Not i.StileProprio Then
      'Calcola un fattore ridimensionale con quelle passate
      Dim sc As Single = 1.0F
      ' The factor starts at 1, so the image can only shrink, never grow. Example: 20 x 10 with bm
      ' 15 and hm 12 gives sc = min(0.75, 1.2, 1) = 0.75, so 15 x 7.5, and 800 x 400 pixels become
      ' 600 x 300. A zero size with a positive limit gives an infinite ratio, so sc stays 1.
      sc = Math.Min(bm / iw, sc)
      sc = Math.Min(hm / ih, sc)

      'Imposta la nuova dimensione
      iw *= sc
      ih *= sc
      ' Convert.ToInt32 rounds to nearest with halves to even, so 2.5 pixels becomes 2 and 3.5
      ' becomes 4.
      ipix.Width = Convert.ToInt32(ipix.Width * sc)
      ipix.Height = Convert.ToInt32(ipix.Height * sc)
      ' Images without their own style stop here and never read i.Stile.
      Exit Sub
    End If

    'Recupera il metodo di controllo dimensione
    Select Case i.Stile.MetodoDimensioni
      Case RelStileImm.RelDimImmagine.Esatte
        ' Width and height get separate factors, so the aspect ratio can change and each pixel
        ' axis follows its own factor.
        Dim scb As Single = i.Stile.Base / iw
        Dim sch As Single = i.Stile.Altezza / ih
        iw = i.Stile.Base
        ih = i.Stile.Altezza
        ipix.Width = Convert.ToInt32(ipix.Width * scb)
        ipix.Height = Convert.ToInt32(ipix.Height * sch)

      Case RelStileImm.RelDimImmagine.BaseEsatta
        ' Width is forced to the style base and height follows with the same factor; unlike the
        ' Massime cases this can enlarge the image.
        Dim sc As Single = i.Stile.Base / iw
        iw = i.Stile.Base
        ih *= sc
        ipix.Width = Convert.ToInt32(ipix.Width * sc)
        ipix.Height = Convert.ToInt32(ipix.Height * sc)

      Case RelStileImm.RelDimImmagine.AltezzaEsatta
        ' Same as BaseEsatta, with height as the fixed side.
        Dim sc As Single = i.Stile.Altezza / ih
        iw *= sc
        ih = i.Stile.Altezza
        ipix.Width = Convert.ToInt32(ipix.Width * sc)
        ipix.Height = Convert.ToInt32(ipix.Height * sc)

      Case RelStileImm.RelDimImmagine.Massime
        ' Like the default limits but taken from the style; shrink only, aspect ratio kept.
        Dim sc As Single = 1.0F
        sc = Math.Min(i.Stile.Base / iw, sc)
        sc = Math.Min(i.Stile.Altezza / ih, sc)
        iw *= sc
        ih *= sc
        ipix.Width = Convert.ToInt32(ipix.Width * sc)
        ipix.Height = Convert.ToInt32(ipix.Height * sc)

      Case RelStileImm.RelDimImmagine.BaseMassima
        ' Only the width is limited; height follows the same factor, so a tall image is not capped
        ' in height.
        Dim sc As Single = 1.0F
        sc = Math.Min(i.Stile.Base / iw, sc)
        iw *= sc
        ih *= sc
        ipix.Width = Convert.ToInt32(ipix.Width * sc)
        ipix.Height = Convert.ToInt32(ipix.Height * sc)

      Case RelStileImm.RelDimImmagine.AltezzaMassima
        Dim sc As Single = 1.0F
        ' Only the height is limited; width follows the same factor.
        sc = Math.Min(i.Stile.Altezza / ih, sc)
        iw *= sc
        ih *= sc
        ipix.Width = Convert.ToInt32(ipix.Width * sc)
        ipix.Height = Convert.ToInt32(ipix.Height * sc)

      ' Any other method falls back to bm and hm, exactly as for images without their own style.
      Case Else
        'Usa le dimensioni massime passate
        Dim sc As Single = 1.0F
        sc = Math.Min(bm / iw, sc)
        sc = Math.Min(hm / ih, sc)
        iw *= sc
        ih *= sc
        ipix.Width = Convert.ToInt32(ipix.Width * sc)
        ipix.Height = Convert.ToInt32(ipix.Height * sc)
    End Select

  End Sub
#End Region

#Region "Aggiunta simboli di misura"
  ''' <summary>
  ''' Aiuta la formattazione
  ''' </summary>
  Friend NotInheritable Class FormattaMisuraInsTesto
    Implements UMis.IFormattaTestoMisura

    ''' <summary>
    ''' UMis calls back through IFormattaTestoMisura for each piece of a symbol or value; every
    ''' piece is appended to m_ins in call order as its own RelTesto.
    ''' </summary>
    Dim m_ins As RelInsInlinea
    ''' <summary>
    ''' When m_sti is Nothing, pieces get the default text style with only their position set;
    ''' otherwise every piece starts from a clone of it.
    ''' </summary>
    Dim m_sti As RelStileTes

#Region "Costruttore"
    ''' <summary>
    ''' Crea l'oggetto
    ''' </summary>
    Friend Sub New(ins As RelInsInlinea)
      Me.New(ins, Nothing)
    End Sub

    ''' <summary>
    ''' Crea l'oggetto
    ''' </summary>
    Friend Sub New(ins As RelInsInlinea, sti As RelStileTes)
      m_ins = ins
      m_sti = sti
    End Sub
#End Region

#Region "Contenuto del testo"
    ''' <summary>
    ''' Immette un testo apice
    ''' </summary>
    Friend Sub TestoApice(txt As String)
      Dim sti As RelStileTes = Nothing
      If m_sti Is Nothing Then
        sti = New RelStileTes(RelStileTes.RelPosTesto.Apice)
      Else
        ' Position is set on a clone, not on m_sti, which is reused for every later piece.
        sti = m_sti.Clone()
        sti.Posizione = RelStileTes.RelPosTesto.Apice
      End If
      m_ins.Aggiungi(New RelTesto(txt, sti))
    End Sub

    ''' <summary>
    ''' Interface calls are forwarded to the Friend methods so both routes produce the same text.
    ''' </summary>
    Private Sub TestoApice1(txt As String) Implements UMis.IFormattaTestoMisura.TestoApice
      Me.TestoApice(txt)
    End Sub

    ''' <summary>
    ''' Immette un testo pedice
    ''' </summary>
    Friend Sub TestoPedice(txt As String)
      Dim sti As RelStileTes = Nothing
      If m_sti Is Nothing Then
        sti = New RelStileTes(RelStileTes.RelPosTesto.Pedice)
      Else
        sti = m_sti.Clone()
        sti.Posizione = RelStileTes.RelPosTesto.Pedice
      End If
      m_ins.Aggiungi(New RelTesto(txt, sti))
    End Sub

    Private Sub TestoPedice1(txt As String) Implements UMis.IFormattaTestoMisura.TestoPedice
      Me.TestoPedice(txt)
    End Sub

    ''' <summary>
    ''' Immette un testo normale
    ''' </summary>
    Friend Sub TestoSemplice(txt As String)
      If m_sti Is Nothing Then
        m_ins.Aggiungi(New RelTesto(txt))
      Else
        Dim sti As RelStileTes = m_sti.Clone()
        ' Position is reset to Normale because the base style may itself be set to apice or
        ' pedice.
        sti.Posizione = RelStileTes.RelPosTesto.Normale
        m_ins.Aggiungi(New RelTesto(txt, sti))
      End If
    End Sub

    Private Sub TestoSemplice1(txt As String) Implements UMis.IFormattaTestoMisura.TestoSemplice
      Me.TestoSemplice(txt)
    End Sub

#End Region

#Region "Simboli di operazione"

    ''' <summary>
    ''' Operator symbols are always written in normal position, never raised or lowered.
    ''' </summary>
    Public Sub SimboloDivisione() Implements UMis.IFormattaTestoMisura.SimboloDivisione
      If m_sti Is Nothing Then
        m_ins.Aggiungi(New RelTesto("/"))
      Else
        Dim sti As RelStileTes = m_sti.Clone()
        sti.Posizione = RelStileTes.RelPosTesto.Normale
        m_ins.Aggiungi(New RelTesto("/", sti))
      End If
    End Sub

    Public Sub SimboloMoltiplicazione() Implements UMis.IFormattaTestoMisura.SimboloMoltiplicazione
      If m_sti Is Nothing Then
        m_ins.Aggiungi(New RelTesto("*"))
      Else
        Dim sti As RelStileTes = m_sti.Clone()
        sti.Posizione = RelStileTes.RelPosTesto.Normale
        m_ins.Aggiungi(New RelTesto("*", sti))
      End If
    End Sub
#End Region

  End Class
  ''' <summary>
  ''' Aggiunge un testo simbolo e numero di misura alla relazione
  ''' </summary>
  Friend Sub AggiungiTestoSimbolo(gr As UMisGrandezza, sis As UMisSistema, ins As RelInsInlinea)
    ' Overloads without sti use the default text style; those with sti base every piece on it.
    Dim fmt As New FormattaMisuraInsTesto(ins)
    sis.Simbolo(gr, fmt)
  End Sub

  ''' <summary>
  ''' Aggiunge un testo simbolo e numero di misura alla relazione
  ''' </summary>
  Friend Sub AggiungiTestoSimbolo(gr As UMisGrandezza, sis As UMisSistema, ins As RelInsInlinea, sti As RelStileTes)
    Dim fmt As New FormattaMisuraInsTesto(ins, sti)
    sis.Simbolo(gr, fmt)
  End Sub

  ''' <summary>
  ''' Aggiunge un testo simbolo e numero di misura alla relazione
  ''' </summary>
  Friend Sub AggiungiTestoSimbolo(gr As UMisGrandezza, sis As UMisSistema, opz As UMis.OpzTestoSimbolo, ins As RelInsInlinea)
    ' Overloads with opz pass the options to UMis unchanged.
    Dim fmt As New FormattaMisuraInsTesto(ins)
    sis.TestoSimbolo(gr, opz, fmt)
  End Sub

  ''' <summary>
  ''' Aggiunge un testo simbolo e numero di misura alla relazione
  ''' </summary>
  Friend Sub AggiungiTestoSimbolo(gr As UMisGrandezza, sis As UMisSistema, opz As UMis.OpzTestoSimbolo, ins As RelInsInlinea, sti As RelStileTes)
    Dim fmt As New FormattaMisuraInsTesto(ins, sti)
    sis.TestoSimbolo(gr, opz, fmt)
  End Sub

  ''' <summary>
  ''' Aggiunge un testo simbolo e numero di misura alla relazione
  ''' </summary>
  Friend Sub AggiungiTestoNumero(val As Double, gr As UMisGrandezza, sis As UMisSistema, opz As UMis.OpzTestoNumero, ins As RelInsInlinea)
    Dim fmt As New FormattaMisuraInsTesto(ins)
    sis.TestoNumero(val, gr, opz, fmt)
  End Sub

  ''' <summary>
  ''' Aggiunge un testo simbolo e numero di misura alla relazione
  ''' </summary>
  Friend Sub AggiungiTestoNumero(val As Double, gr As UMisGrandezza, sis As UMisSistema, opz As UMis.OpzTestoNumero, ins As RelInsInlinea, sti As RelStileTes)
    Dim fmt As New FormattaMisuraInsTesto(ins, sti)
    sis.TestoNumero(val, gr, opz, fmt)
  End Sub

  ''' <summary>
  ''' Aggiunge un testo simbolo e numero di misura alla relazione
  ''' </summary>
  Friend Sub AggiungiTestoMisura(val As Double, gr As UMisGrandezza, sis As UMisSistema, opz As UMis.OpzTesto, ins As RelInsInlinea)
    Dim fmt As New FormattaMisuraInsTesto(ins)
    sis.TestoMisura(val, gr, opz, fmt)
  End Sub

  ''' <summary>
  ''' Aggiunge un testo simbolo e numero di misura alla relazione
  ''' </summary>
  Friend Sub AggiungiTestoMisura(val As Double, gr As UMisGrandezza, sis As UMisSistema, opz As UMis.OpzTesto, ins As RelInsInlinea, sti As RelStileTes)
    Dim fmt As New FormattaMisuraInsTesto(ins, sti)
    sis.TestoMisura(val, gr, opz, fmt)
  End Sub

  ''' <summary>
  ''' Aggiunge un testo simbolo e numero di misura alla relazione <br/>
  ''' Fa riferimento al sistema preferito di mideVan
  ''' </summary>
  Friend Sub AggiungiTestoSimbolo(tip As UMisConvenzioni.Tipologia, con As UMisConvenzioni, ins As RelInsInlinea)
    ' These overloads take quantity and system from con by tipologia instead of from explicit gr
    ' and sis.
    Dim fmt As New FormattaMisuraInsTesto(ins)
    con.Simbolo(tip, fmt)
  End Sub

  ''' <summary>
  ''' Aggiunge un testo simbolo e numero di misura alla relazione
  ''' Fa riferimento al sistema preferito di mideVan
  ''' </summary>
  Friend Sub AggiungiTestoSimbolo(tip As UMisConvenzioni.Tipologia, con As UMisConvenzioni, ins As RelInsInlinea, sti As RelStileTes)
    Dim fmt As New FormattaMisuraInsTesto(ins, sti)
    con.Simbolo(tip, fmt)
  End Sub

  ''' <summary>
  ''' Aggiunge un testo simbolo e numero di misura alla relazione
  ''' Fa riferimento al sistema preferito di mideVan
  ''' </summary>
  Friend Sub AggiungiTestoSimbolo(tip As UMisConvenzioni.Tipologia, con As UMisConvenzioni, opz As UMis.OpzTestoSimbolo, ins As RelInsInlinea)
    Dim fmt As New FormattaMisuraInsTesto(ins)
    con.TestoSimbolo(tip, opz, fmt)
  End Sub

  ''' <summary>
  ''' Aggiunge un testo simbolo e numero di misura alla relazione
  ''' Fa riferimento al sistema preferito di mideVan
  ''' </summary>
  Friend Sub AggiungiTestoSimbolo(tip As UMisConvenzioni.Tipologia, con As UMisConvenzioni, opz As UMis.OpzTestoSimbolo, ins As RelInsInlinea, sti As RelStileTes)
    Dim fmt As New FormattaMisuraInsTesto(ins, sti)
    con.TestoSimbolo(tip, opz, fmt)
  End Sub

  ''' <summary>
  ''' Aggiunge un testo simbolo e numero di misura alla relazione
  ''' Fa riferimento al sistema preferito di mideVan
  ''' </summary>
  Friend Sub AggiungiTestoNumero(val As Double, tip As UMisConvenzioni.Tipologia, con As UMisConvenzioni, opz As UMis.OpzTestoNumero, ins As RelInsInlinea)
    Dim fmt As New FormattaMisuraInsTesto(ins)
    con.TestoNumero(val, tip, opz, fmt)
  End Sub

  ''' <summary>
  ''' Aggiunge un testo simbolo e numero di misura alla relazione
  ''' Fa riferimento al sistema preferito di mideVan
  ''' </summary>
  Friend Sub AggiungiTestoNumero(val As Double, tip As UMisConvenzioni.Tipologia, con As UMisConvenzioni, opz As UMis.OpzTestoNumero, ins As RelInsInlinea, sti As RelStileTes)
    Dim fmt As New FormattaMisuraInsTesto(ins, sti)
    con.TestoNumero(val, tip, opz, fmt)
  End Sub

  ''' <summary>
  ''' Aggiunge un testo simbolo e numero di misura alla relazione
  ''' Fa riferimento al sistema preferito di mideVan
  ''' </summary>
  Friend Sub AggiungiTestoMisura(val As Double, tip As UMisConvenzioni.Tipologia, con As UMisConvenzioni, opz As UMis.OpzTesto, ins As RelInsInlinea)
    Dim fmt As New FormattaMisuraInsTesto(ins)
    con.TestoMisura(val, tip, opz, fmt)
  End Sub

  ''' <summary>
  ''' Aggiunge un testo simbolo e numero di misura alla relazione
  ''' Fa riferimento al sistema preferito di mideVan
  ''' </summary>
  Friend Sub AggiungiTestoMisura(val As Double, tip As UMisConvenzioni.Tipologia, con As UMisConvenzioni, opz As UMis.OpzTesto, ins As RelInsInlinea, sti As RelStileTes)
    Dim fmt As New FormattaMisuraInsTesto(ins, sti)
    con.TestoMisura(val, tip, opz, fmt)
  End Sub
#End Region

End Module
