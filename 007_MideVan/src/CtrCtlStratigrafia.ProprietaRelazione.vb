Imports MideVan.RelStileTesto
Imports MideVan.RelStileImm

Partial Public Class CtrCtlStratigrafia
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        m_eventoff = True

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_mut = Modalita.Modifica
        ' With no data assigned, CreaRelazioneStratigrafia returns an empty report.
        m_str = Nothing

        CtrImposta()

        m_eventoff = False

        CtrDisegna(True)

        CtrCreaRelazioneWebCtr()
    End Sub

    ''' <summary>
    ''' The data is neither shown in the designer nor written into form code. It must be assigned at
    ''' run time.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property CtlDati() As CtlStratigrafia
        Get
            Return m_str
        End Get
        Set(value As CtlStratigrafia)
            m_str = value

            ' The flag stays true only while the fields are loaded from the new data. It is
            ' cleared before the drawing and the report are rebuilt.
            m_eventoff = True
            CtrAggiorna()
            CtrAggiornaStrato()
            m_eventoff = False

            CtrDisegna(True)

            CtrCreaRelazioneWebCtr()
        End Set
    End Property

    <System.ComponentModel.Category("MideVan")> _
    <System.ComponentModel.Description("Stabilisce la modalità di utilizzo del pannello.")> _
    Public Property CtlModalita() As Modalita
        Get
            Return m_mut
        End Get
        Set(value As Modalita)
            ' Assigning the current mode again does nothing, including the focus change.
            If m_mut <> value Then
                m_mut = value

                m_eventoff = True
                CtrAggiorna()
                m_eventoff = False

                c_cad.Focus()
            End If
        End Set
    End Property
    Friend Sub ResetCtlModalita()
        CtlModalita = Modalita.Modifica
    End Sub
    ''' <summary>
    ''' The mode is serialized only when it differs from the default Modifica, which
    ''' ResetCtlModalita restores.
    ''' </summary>
    Friend Function ShouldSerializeCtlModalita() As Boolean
        Return (m_mut <> Modalita.Modifica)
    End Function

    ' Aggiorna.
    Public Sub CtlAggiorna()
        m_eventoff = True
        CtrAggiorna()
        CtrAggiornaStrato()
        m_eventoff = False

        CtrDisegna(True)

        CtrCreaRelazioneWebCtr()
    End Sub

    ' Crea una relazione.
    Public Function CreaRelazioneStratigrafia(ByVal img As Boolean) As RelRelazione
        ' Se non è stato assegnato nulla.
        If m_str Is Nothing Then Return New RelRelazione

        Const DimImgF = 15.0F

        ' Crea i nuovi elementi di relazione.
        Dim e_rel As New RelRelazione

        ' Elemento immagine.
        '-------------------

        If img Then
            ' GetTempFileName creates an empty file, and the image is then written over it.
            ' Nothing here deletes that file.
            Dim f_img As String = IO.Path.GetTempFileName
            SalvaImmagineRelazione(f_img)

            ' The picture is declared as Jpeg because SalvaImmagineRelazione always saves in that
            ' format. The same DimImgF value is used for both sizes, and e_rel is passed as the
            ' owner.
            Dim e_img As New RelEImmagine(f_img, _
                                          RelImmagine.RelImgFormato.Jpg, _
                                          RelDimImmagine.Massime, _
                                          DimImgF, _
                                          DimImgF, _
                                          e_rel)
        End If

        ' Elemento tabella.
        Dim e_tab As RelETabella = CreaTabellaRelazione()

        ' Aggiungi la tabella alla relazione.
        e_rel.Aggiungi(e_tab)

        Return e_rel
    End Function

    ' Salva l'immagine della stratigrafia in un file.
    Public Sub SalvaImmagineRelazione(ByVal nf As String)
        ' Crea un nuovo disegno.
        Dim cd As New CadDisegno
        cd.SvuotaTutto(False)

        ' Disegna la stratigrafia.
        DisegnaStratigrafia(cd)

        ' Salva l'immagine.
        Using img = Cad.ImmagineBitmap(cd, 800)
            ' Any existing file at nf is overwritten.
            img.Save(nf, Imaging.ImageFormat.Jpeg)
        End Using
    End Sub

    ' Crea la tabella con i dati dello strato.
    Public Function CreaTabellaRelazione() As RelETabella
        ' Crea una tabella.
        Dim e_tab As New RelETabella

        ' Crea la prima riga.
        Dim e_rig As New RelTabRiga(e_tab)

        ' Crea la prima cella.
        Dim e_cel As New RelTabCella(e_rig)

        ' Modifica lo stile.
        e_cel.StileCrea()
        e_cel.Stile.SfoColore = System.Drawing.Color.LightGray

        ' The title spans two columns to match the two cells of each layer header row.
        e_cel.IntervalloColonne = 2

        ' Titolo della stratigrafia.
        Dim num As Integer = m_str.StrNumero
        ' Zero and negative counts both print as "nessuno strato".
        If num <= 0 Then
            e_cel.Inserisci(String.Format("{0} - nessuno strato", m_str.Nome))
        ElseIf num = 1 Then
            e_cel.Inserisci(String.Format("{0} - un solo strato", m_str.Nome))
        Else
            e_cel.Inserisci(String.Format("{0} - {1} strati", m_str.Nome, m_str.StrNumero))
        End If

        ' Crea un'altra riga.
        Dim q1, q2 As Double
        ' Each layer adds two rows: a header row with depths and name, then a row spanning both
        ' columns with the parameters. If StrNumero is zero or negative, the loop is skipped and
        ' the table holds only the title.
        For i As Integer = 0 To m_str.StrNumero - 1
            ' Aggiunge la riga.
            e_rig = New RelTabRiga(e_tab)

            ' Prima cella.
            e_cel = New RelTabCella(e_rig)

            ' Modifica lo stile.
            e_cel.StileCrea()
            e_cel.Stile.SfoColore = System.Drawing.Color.LightGray

            ' Informazioni sullo strato.
            m_str.QuoteStrato(i, q1, q2)
            ' Depths are divided by 100, so they are stored in centimetres and printed in metres.
            ' For example, 350 and 1200 print as "da 3.5 a 12". The decimal separator follows the
            ' current culture.
            e_cel.Inserisci(String.Format("n.{0}, da {1} a {2} [m]", i + 1, q1 / 100, q2 / 100))

            ' Seconda cella.
            e_cel = New RelTabCella(e_rig)

            ' Descrizione dello strato.
            e_cel.Inserisci(m_str(i).Nome)
            ' The ": " separator is added only when there is a description, so a layer without one
            ' shows just its name.
            If Not String.IsNullOrEmpty(m_str(i).Descrizione) Then
                e_cel.Inserisci(": ")
                e_cel.Inserisci(m_str(i).Descrizione)
            End If

            ' Crea una riga.
            e_rig = New RelTabRiga(e_tab)
            e_cel = New RelTabCella(e_rig)
            ' The parameter text spans both columns of the layer header row above it.
            e_cel.IntervalloColonne = 2

            ' Informazioni su quote del piede e della testa dello strato.
            '-----------------------------------------------------------
            e_cel.Inserisci(TestoDatiStrato(i, False))
        Next

        Return e_tab
    End Function

End Class
