''' <summary>
''' A results form that shows whether one sextet passes each of five checks: geometry, concrete with
''' plate, steel, horizontal stirrups and vertical stirrups. AggiornaValori first hides every OK/NO
''' icon and both verdict labels through NascondiBandiere. It then reveals one icon per check and
''' writes a text summary built from per-sextet values indexed by the sextet number. On Load the
''' form calls AggiornaValori with the public field m_ic. Callers therefore set m_ic before showing
''' the form, and may call AggiornaValori again later to show another sextet.
''' </summary>
Public Class RisultatiSestetto
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungi le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        MideVan.WGui.ScalaFontDpi(Me, 96)

    End Sub
    Private m_prc As Principale
    Public Property FormPrincipale() As Principale
        Get
            Return m_prc
        End Get
        Set(ByVal value As Principale)
            m_prc = value
        End Set
    End Property

    Public m_ic As Integer
    ''' <summary>
    ''' The parameter shadows the field m_ic, so the field is neither read nor updated here. A
    ''' negative index leaves the form untouched. Index 0 is titled "Sestetto 1".
    ''' </summary>
    Public Sub AggiornaValori(ByVal m_ic As Integer)
        If m_ic < 0 Then Exit Sub

        ' Each branch below only turns icons on. Without this reset, a second call would leave the
        ' previous sextet's OK and NO icons visible together.
        NascondiBandiere()

        Dim out As String = ""
        lb_titolo.Text = "- Sestetto " & (m_ic + 1).ToString & " ,  " & cr1_Desc(m_ic) & " -"

        ' When this check fails, all five panels show NO with the same message, and none of the
        ' detail values are formatted.
        If Not clc_FedOk(m_ic) Then
            pb_geomNO.Visible = True
            lb_geom.Text = "Fed < 0!!"

            pb_clsNO.Visible = True
            lb_cls.Text = "Fed < 0!!"

            pb_accNO.Visible = True
            lb_acc.Text = "Fed < 0!!"

            pb_soNO.Visible = True
            lb_so.Text = "Fed < 0!!"

            pb_svNO.Visible = True
            lb_sv.Text = "Fed < 0!!"
        Else
            ' Verifica GEOMETRICA
            If Not clc_geomOk(m_ic) Then
                pb_geomNO.Visible = True
            Else
                pb_geomOK.Visible = True
            End If
            out = String.Format("1  <  tg Ø = {0:N2}  <  2.5", clc_tgphi(m_ic))
            lb_geom.Text = out

            ' Verifica CLS + Piattina
            If Not clc_clsOk(m_ic) Or Not clc_clsPiattOk(m_ic) Then
                pb_clsNO.Visible = True
            Else
                pb_clsOK.Visible = True
            End If

            out = "- Sigma cls = " & String.Format("{0:N2} daN/cmq", clc_SigP(m_ic)) & vbCrLf & _
                  "- Sig piattina = " & String.Format("{0:N2} daN/cmq", clc_SigPiatt(m_ic)) & vbCrLf & _
                  "- fcd' = " & String.Format("{0:N2} daN/cmq", mt1_cls_fcd_corr)
            lb_cls.Text = out

            ' Verifica ACCIAIO
            If Not clc_accOk(m_ic) Then
                pb_accNO.Visible = True
            Else
                pb_accOK.Visible = True
            End If
            out = "- Sigma acc = " & String.Format("{0:N2} daN/cmq", clc_SigT(m_ic)) & vbCrLf & _
                  "- fyd = " & String.Format("{0:N2} daN/cmq", mt1_acc_fyd)
            lb_acc.Text = out

            ' Verifica STAFFE ORIZZONTALI
            If Not clc_acMin05hc Then
                ' non necessaria : la cerniera e' sopra i 20cm, 
                pb_soOK.Visible = True
            Else
                ' necessaria : la cerniera e' sotto i 20cm, 
                If Not clc_so_Aamin Then
                    pb_soNO.Visible = True
                Else
                    pb_soOK.Visible = True
                End If
            End If
            If Not clc_acMin05hc Then
                out = "- staffe orizzontali non necessarie"
            Else
                out = " Aso >= k1 * Afp" & vbCrLf & _
                         "- " & Math.Round(clc_so_Aa, 1).ToString & " >= " & Math.Round(0.25 * clc_fm_Aa, 1).ToString
            End If
            lb_so.Text = out

            ' Verifica STAFFE VERTICALI
            If Not clc_sv_neces(m_ic) Then
                pb_svOK.Visible = True
            Else
                If sv1_presente Then
                    If Not clc_sv_Aamin(m_ic) Then
                        pb_svNO.Visible = True
                    Else
                        pb_svOK.Visible = True
                    End If
                Else
                    pb_svNO.Visible = True
                End If
            End If
            If Not clc_sv_neces(m_ic) Then
                out = "- staffe verticali non necessarie"
            Else
                If Not sv1_presente Then
                    out = "- Inserire Staffe Verticali!" & vbCrLf & _
                        "(Vrd = " & Math.Round(clc_Vrd(m_ic), 1).ToString & ")"
                Else
                    out = " Asv >= k2 * Fed/fyd" & vbCrLf & _
                        "- " & Math.Round(clc_sv_Aa, 1).ToString & " >= " & Math.Round(0.5 * cr1_Fed(m_ic) / mt1_acc_fyd, 1).ToString & vbCrLf & _
                        "(Vrd = " & Math.Round(clc_Vrd(m_ic), 1).ToString & ")"
                End If
            End If

            lb_sv.Text = out

        End If


        ' The overall verdict comes from Modulo1_mns, not from the icons above. It is shown in
        ' both branches, including the Fed failure case.
        If Modulo1_mns.SestettoVerificato_(m_ic) Then
            lb_verificato.Visible = True
        Else
            lb_NONverificato.Visible = True
        End If

    End Sub

    Private Sub NascondiBandiere()
        pb_geomNO.Visible = False
        pb_geomOK.Visible = False

        pb_clsNO.Visible = False
        pb_clsOK.Visible = False

        pb_accNO.Visible = False
        pb_accOK.Visible = False

        pb_soNO.Visible = False
        pb_soOK.Visible = False

        pb_svNO.Visible = False
        pb_svOK.Visible = False

        lb_verificato.Visible = False
        lb_NONverificato.Visible = False
    End Sub


    ''' <summary>
    ''' m_ic defaults to 0, so without prior assignment the first sextet is shown.
    ''' </summary>
    Private Sub RisultatiSestetto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AggiornaValori(m_ic)
    End Sub
End Class
