' Turns the force vectors held in m_r into display text for a calculation summary. TestiSpinte
' calls one helper per quantity, and each helper writes a heading and a value string through ByRef
' parameters, leaving the heading empty when the quantity is absent. TestiSpinte runs every helper
' once to count the present entries, then sizes a flat array and copies the non-empty
' heading/value pairs after a leading pair that names the calculation method from m_d.Metodo. The
' vector helpers share one StringBuilder supplied by TestiSpinte and clear it before use; all
' format through ind.UMConvenzioni.TestoMisura with the default text option. The comp flag chooses
' between a component form (bx and by measured from the wall's PuntoInferioreValle, plus V and H)
' and a form showing the Modulo value and the angle.
Imports MideVan.Norme
Imports MideVan.Base
Imports MideVan.Model

Partial Public NotInheritable Class ModSpintaMuro
    Inherits ModModello


#Region "Private"

#End Region

#Region "Funzioni private formattazione dati"

    ''' <summary>
    ''' Crea l'elenco dei testi di sintesi di calcolo (intestazione e valore per ogni voce)
    ''' </summary>
    ''' <param name="ind">classe indicazioni di base</param>
    ''' <param name="comp">sollecitazioni per componenti</param>
    ''' <returns>coppie intestazione/valore, vuoto se non ci sono voci</returns>
    Private Function TestiSpinte(ByVal ind As IndicazioniBase, ByVal comp As Boolean) As String()
        ' Each entry has a pair of locals: the one ending in 0 receives the heading and also
        ' serves as the presence flag, and the one ending in 1 receives the value text. All start
        ' as String.Empty, so the .Length tests below have a string to work on before any helper
        ' runs.
        Dim tts0 As String = String.Empty
        Dim tts1 As String = String.Empty
        Dim ttd0 As String = String.Empty
        Dim ttd1 As String = String.Empty
        Dim tas0 As String = String.Empty
        Dim tas1 As String = String.Empty
        Dim tad0 As String = String.Empty
        Dim tad1 As String = String.Empty
        Dim tcm0 As String = String.Empty
        Dim tcm1 As String = String.Empty
        Dim ttp0 As String = String.Empty
        Dim ttp1 As String = String.Empty
        Dim tap0 As String = String.Empty
        Dim tap1 As String = String.Empty
        Dim tpm0 As String = String.Empty
        Dim tpm1 As String = String.Empty
        Dim tpv0 As String = String.Empty
        Dim tpv1 As String = String.Empty
        Dim tsi0 As String = String.Empty
        Dim tsi1 As String = String.Empty
        Dim tms0 As String = String.Empty
        Dim tms1 As String = String.Empty
        Dim tmd0 As String = String.Empty
        Dim tmd1 As String = String.Empty
        Dim trt0 As String = String.Empty
        Dim trt1 As String = String.Empty
        Dim tmom0 As String = String.Empty
        Dim tmom1 As String = String.Empty
        Dim trmom0 As String = String.Empty
        Dim trmom1 As String = String.Empty
        Dim tql0 As String = String.Empty
        Dim tql1 As String = String.Empty
        Dim trq0 As String = String.Empty
        Dim trq1 As String = String.Empty
        Dim thl0 As String = String.Empty
        Dim thl1 As String = String.Empty
        Dim trh0 As String = String.Empty
        Dim trh1 As String = String.Empty
        ' One builder goes to every helper that takes one. Each helper sets its Length to 0 before
        ' appending, so after a call its content belongs only to that call, and the helper copies
        ' it out with ToString before the next helper runs.
        Dim sb As New System.Text.StringBuilder()
        ' nr first counts the present entries; from the copy phase on it is reused as the write
        ' index into the result array.
        Dim nr As Integer = 0

        'conteggio voci presenti
        TestoSpintaTS(ind, comp, tts0, tts1, sb)
        ' Presence is judged by the heading alone, so a heading with an empty value would still be
        ' counted and copied. This calling order is repeated exactly by the copy phase below.
        ' Adding, removing or reordering an entry must be done in both places, or the array will
        ' be too short (IndexOutOfRangeException) or will end with unassigned Nothing slots.
        If tts0.Length > 0 Then nr += 1
        TestoSpintaTD(ind, comp, ttd0, ttd1, sb)
        If ttd0.Length > 0 Then nr += 1
        TestoSpintaAS(ind, comp, tas0, tas1, sb)
        If tas0.Length > 0 Then nr += 1
        TestoSpintaAD(ind, comp, tad0, tad1, sb)
        If tad0.Length > 0 Then nr += 1
        TestoSpintaCM(ind, comp, tcm0, tcm1, sb)
        If tcm0.Length > 0 Then nr += 1
        TestoSpintaTP(ind, comp, ttp0, ttp1, sb)
        If ttp0.Length > 0 Then nr += 1
        TestoSpintaAP(ind, comp, tap0, tap1, sb)
        If tap0.Length > 0 Then nr += 1
        TestoSpintaPM(ind, comp, tpm0, tpm1, sb)
        If tpm0.Length > 0 Then nr += 1
        TestoSpintaPV(ind, comp, tpv0, tpv1, sb)
        If tpv0.Length > 0 Then nr += 1
        TestoSpintaSI(ind, comp, tsi0, tsi1, sb)
        If tsi0.Length > 0 Then nr += 1
        TestoSpintaMS(ind, comp, tms0, tms1, sb)
        If tms0.Length > 0 Then nr += 1
        TestoSpintaMD(ind, comp, tmd0, tmd1, sb)
        If tmd0.Length > 0 Then nr += 1
        TestoSpintaRT(ind, comp, trt0, trt1, sb)
        If trt0.Length > 0 Then nr += 1
        ' The moment entry takes no builder, so its text is built independently of the shared
        ' StringBuilder.
        TestoSpintaMom(ind, comp, tmom0, tmom1)
        If tmom0.Length > 0 Then nr += 1
        ' This call and the two other result calls below receive neither ind nor comp, only the
        ' output pair and the shared builder.
        TestoSpintaRMom(trmom0, trmom1, sb)
        If trmom0.Length > 0 Then nr += 1
        ' Like the moment call, this call and the Hlim call receive ind and comp but no builder.
        TestoSpintaQlim(ind, comp, tql0, tql1)
        If tql0.Length > 0 Then nr += 1
        TestoSpintaRQfon(trq0, trq1, sb)
        If trq0.Length > 0 Then nr += 1
        TestoSpintaHlim(ind, comp, thl0, thl1)
        If thl0.Length > 0 Then nr += 1
        TestoSpintaRHfon(trh0, trh1, sb)
        If trh0.Length > 0 Then nr += 1

        ' With no present entry the method skips the calculation-method pair as well and returns
        ' an empty array. Callers can therefore test Length = 0 to detect an empty summary.
        If nr > 0 Then
            ' VB array declarations give the upper index, so this yields 2 + 2*nr slots: two for
            ' the method pair and two per present entry. Example: with TS, PM and RT present, nr =
            ' 3, the upper bound is 7 and there are eight slots. They are filled as 0-1 method,
            ' 2-3 TS, 4-5 PM, 6-7 RT.
            Dim testi As String() = New String(2 + 2 * nr - 1) {}
            testi(0) = "Metodo di calcolo"
            ' Only the four listed ModMetodo values assign testi(1). Any other value leaves that
            ' slot Nothing, while testi(0) still holds its heading.
            Select Case m_d.Metodo
                Case ModMetodo.DMLLPP13mar88
                    testi(1) = "DM LL.PP. 11/03/1988"
                Case ModMetodo.En1997p1
                    testi(1) = "prEN1997-1"
                Case ModMetodo.Opcm3274
                    testi(1) = "OPCM 3274 del 20/03/2003"
                Case ModMetodo.En1998p5
                    testi(1) = "prEN1998-1 - prEN1998-5"
            End Select
            ' From here nr is the next free slot. It starts right after the method pair and
            ' advances by two for each copied entry, so after the last block it equals the array
            ' length.
            nr = 2
            ' The static soil thrust comes first among the entries because its test comes first in
            ' both phases.
            If tts0.Length > 0 Then
                testi(nr) = tts0
                testi(nr + 1) = tts1
                nr += 2
            End If
            If ttd0.Length > 0 Then
                testi(nr) = ttd0
                testi(nr + 1) = ttd1
                nr += 2
            End If
            If tas0.Length > 0 Then
                testi(nr) = tas0
                testi(nr + 1) = tas1
                nr += 2
            End If
            If tad0.Length > 0 Then
                testi(nr) = tad0
                testi(nr + 1) = tad1
                nr += 2
            End If
            If tcm0.Length > 0 Then
                testi(nr) = tcm0
                testi(nr + 1) = tcm1
                nr += 2
            End If
            ' The downhill entries (passive soil, downhill water, downhill soil weight) follow the
            ' uphill ones in the same sequence as the counting phase.
            If ttp0.Length > 0 Then
                testi(nr) = ttp0
                testi(nr + 1) = ttp1
                nr += 2
            End If
            If tap0.Length > 0 Then
                testi(nr) = tap0
                testi(nr + 1) = tap1
                nr += 2
            End If
            If tpm0.Length > 0 Then
                testi(nr) = tpm0
                testi(nr + 1) = tpm1
                nr += 2
            End If
            If tpv0.Length > 0 Then
                testi(nr) = tpv0
                testi(nr + 1) = tpv1
                nr += 2
            End If
            ' The locals tested here are the same ones filled in the counting phase and not
            ' touched since, so each test gives the same answer as before.
            If tsi0.Length > 0 Then
                testi(nr) = tsi0
                testi(nr + 1) = tsi1
                nr += 2
            End If
            If tms0.Length > 0 Then
                testi(nr) = tms0
                testi(nr + 1) = tms1
                nr += 2
            End If
            If tmd0.Length > 0 Then
                testi(nr) = tmd0
                testi(nr + 1) = tmd1
                nr += 2
            End If
            If trt0.Length > 0 Then
                testi(nr) = trt0
                testi(nr + 1) = trt1
                nr += 2
            End If
            ' The moment and result entries come last, after every vector entry, and are included
            ' by the same non-empty-heading rule.
            If tmom0.Length > 0 Then
                testi(nr) = tmom0
                testi(nr + 1) = tmom1
                nr += 2
            End If
            If trmom0.Length > 0 Then
                testi(nr) = trmom0
                testi(nr + 1) = trmom1
                nr += 2
            End If
            If tql0.Length > 0 Then
                testi(nr) = tql0
                testi(nr + 1) = tql1
                nr += 2
            End If
            If trq0.Length > 0 Then
                testi(nr) = trq0
                testi(nr + 1) = trq1
                nr += 2
            End If
            If thl0.Length > 0 Then
                testi(nr) = thl0
                testi(nr + 1) = thl1
                nr += 2
            End If
            ' The last block; once it runs, every slot from index 2 up has been filled.
            If trh0.Length > 0 Then
                testi(nr) = trh0
                testi(nr + 1) = trh1
                nr += 2
            End If
            ' The two phases apply identical tests to unchanged locals, so exactly nr entries were
            ' written and no slot past testi(1) stays Nothing.
            Return testi
        End If
        ' New String(-1) {} declares upper bound -1, which gives a zero-length array rather than
        ' Nothing.
        Return New String(-1) {}
    End Function

    ''' <summary>
    ''' Crea dati di sintesi di calcolo
    ''' </summary>
    ''' <param name="ind">classe indicazioni di base</param>
    ''' <param name="txtts0">intestazione forze sullo <paramref name="comp">stato limite</paramref></param>
    ''' <param name="txtts1">dati <paramref name="comp">spinta statica</paramref> terreno</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>25/01/2010	</para>
    ''' <para>15/03/2010 refactorign</para>
    ''' <para></para>
    ''' </history>
    Private Sub TestoSpintaTS(ByVal ind As IndicazioniBase,
                              ByVal comp As Boolean,
                              ByRef txtts0 As String, ByRef txtts1 As String,
                              ByVal sb As System.Text.StringBuilder)
        'Predefinito = metro
        Dim umo As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ' The Modulo of VerTsa is the only gate. A zero or negative value, or NaN since NaN > 0 is
        ' false, yields an empty heading and value, which TestiSpinte reads as an absent entry.
        Dim tda As Double = m_r.VerTsa.Modulo
        ' cmp holds each printed component in turn; ang is used only in the modulus-and-angle
        ' form.
        Dim cmp As Double
        Dim ang As Double
        If tda > 0 Then
            ' The heading is fixed text, and only the value string depends on comp.
            txtts0 = "Spinta statica terreno (a monte)"
            'ivalore
            sb.Length = 0
            ' Component form: four fields, comma-separated with no space. bx and by are VerTsa.x
            ' and VerTsa.y measured from m_d.Muro.PuntoInferioreValle, and V and H come from the v
            ' and u members. Example: VerTsa.x = 3.2 with PuntoInferioreValle.x = 0.5 gives bx
            ' from 2.7, which TestoMisura then formats as a length.
            If comp Then
                'bx
                cmp = m_r.VerTsa.x - m_d.Muro.PuntoInferioreValle.x
                sb.AppendFormat("bx={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'by
                cmp = m_r.VerTsa.y - m_d.Muro.PuntoInferioreValle.y
                ' by uses the same origin, so both lever arms are offsets from one point of the
                ' wall, not absolute coordinates.
                sb.AppendFormat("by={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'V=
                cmp = m_r.VerTsa.v
                ' V and H are passed with Tipologia.Forze, while bx and by use
                ' Tipologia.Lunghezze, so each field gets its own unit text.
                sb.AppendFormat("V={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
                'H=
                cmp = m_r.VerTsa.u
                ' H is the last field and gets no trailing comma, unlike the three fields before
                ' it.
                sb.AppendFormat("H={0}", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
            Else
                'mod
                sb.Append(ind.UMConvenzioni.TestoMisura(tda, UMisConvenzioni.Tipologia.Forze, umo))
                ' Modulus form: the Modulo value formatted as a force, followed by a comma-space
                ' separator and then the angle.
                sb.Append(", ")
                'ang
                ang = System.Math.Abs(m_r.VerTsa.AngoloSuX * 180 / System.Math.PI)
                sb.AppendFormat("{0:N1}", ang)
                sb.Append("°")
            End If
            ' The value is copied out before returning because the next helper clears and refills
            ' the same builder.
            txtts1 = sb.ToString()
        Else
            ' Both outputs are reset explicitly: they are ByRef and may still hold text from an
            ' earlier assignment.
            txtts0 = String.Empty
            txtts1 = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Crea dati di sintesi di calcolo
    ''' </summary>
    ''' <param name="ind">classe indicazioni di base</param>
    ''' <param name="txttd0">intestazione forze sullo <paramref name="comp">stato limite</paramref></param>
    ''' <param name="txttd1">dati <paramref name="comp">spinta dinamica</paramref> terreno</param>
    ''' <remarks>da aggiornare componente orizzontale con componente verticale</remarks>
    ''' <history>
    ''' <para>25/01/2010	</para>
    ''' <para>30/01/2010 Aggiunto Coefficiente sismico riduzione Kw se In='vert'</para>
    ''' </history>
    Private Sub TestoSpintaTD(ByVal ind As IndicazioniBase,
                              ByVal comp As Boolean,
                              ByRef txttd0 As String, ByRef txttd1 As String,
                              ByVal sb As System.Text.StringBuilder)
        'Predefinito = metro
        Dim umo As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        'ins='spinta dinamica netta terreno (a monte)'
        Dim tda As Double = m_r.VerTda.Modulo
        ' Same layout as the static-thrust helper, but reading VerTda; cmp and ang are scratch
        ' values for the two output forms.
        Dim cmp As Double
        Dim ang As Double
        ' The entry appears only when VerTda's Modulo is strictly positive.
        If tda > 0 Then
            txttd0 = "Spinta dinamica netta terreno (a monte)"
            'ivalore
            sb.Length = 0
            ' With comp, the lever arms use the same origin as every other entry,
            ' m_d.Muro.PuntoInferioreValle, so all bx/by values in the summary share one reference
            ' point.
            If comp Then
                'bx
                cmp = m_r.VerTda.x - m_d.Muro.PuntoInferioreValle.x
                sb.AppendFormat("bx={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'by
                cmp = m_r.VerTda.y - m_d.Muro.PuntoInferioreValle.y
                sb.AppendFormat("by={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'V=
                cmp = m_r.VerTda.v
                sb.AppendFormat("V={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
                'H=
                cmp = m_r.VerTda.u
                ' H is read from the u member and V from v, the same pairing used by every vector
                ' helper.
                sb.AppendFormat("H={0}", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
            Else
                'mod
                sb.Append(ind.UMConvenzioni.TestoMisura(tda, UMisConvenzioni.Tipologia.Forze, umo))
                sb.Append(", ")
                'ang
                ang = System.Math.Abs(m_r.VerTda.AngoloSuX * 180 / System.Math.PI)
                sb.AppendFormat("{0:N1}", ang)
                sb.Append("°")


            End If
            ' The builder is copied out here because the following helper in TestiSpinte clears
            ' it.
            txttd1 = sb.ToString()
        Else
            ' Empty strings, not Nothing, are written, so the .Length tests in TestiSpinte can run
            ' on these outputs.
            txttd0 = String.Empty
            txttd1 = String.Empty
        End If


    End Sub

    ''' <summary>
    ''' Crea dati di sintesi di calcolo
    ''' </summary>
    ''' <param name="ind">classe indicazioni di base</param>
    ''' <param name="comp">sollecitazioni stati limite</param>
    ''' <param name="txtas0">intestazione forze sullo <paramref name="comp">stato limite</paramref></param>
    ''' <param name="txtas1">dati <paramref name="comp">spinta idrostatica</paramref> falda</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>25/01/2010	</para>
    ''' <para></para>
    ''' </history>
    Private Sub TestoSpintaAS(ByVal ind As IndicazioniBase,
                              ByVal comp As Boolean,
                              ByRef txtas0 As String, ByRef txtas1 As String,
                              ByVal sb As System.Text.StringBuilder)
        'Predefinito = metro
        Dim umo As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ' VerAsa feeds this entry, and a Modulo that is not strictly positive hides it.
        Dim tda As Double = m_r.VerAsa.Modulo
        Dim cmp As Double
        Dim ang As Double

        If tda > 0 Then
            ' The heading is set before the value is built, but both are only read by TestiSpinte
            ' after the call returns.
            txtas0 = "Spinta idrostatica falda (a monte)"
            'ivalore
            sb.Length = 0
            ' The component branch produces bx, by, V and H in that fixed order, with the same
            ' comma layout as the other helpers.
            If comp Then
                'bx
                cmp = m_r.VerAsa.x - m_d.Muro.PuntoInferioreValle.x
                sb.AppendFormat("bx={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'by
                cmp = m_r.VerAsa.y - m_d.Muro.PuntoInferioreValle.y
                sb.AppendFormat("by={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'V=
                cmp = m_r.VerAsa.v
                sb.AppendFormat("V={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
                'H=
                cmp = m_r.VerAsa.u
                sb.AppendFormat("H={0}", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
            Else
                'mod
                sb.Append(ind.UMConvenzioni.TestoMisura(tda, UMisConvenzioni.Tipologia.Forze, umo))
                sb.Append(", ")
                'ang
                ang = System.Math.Abs(m_r.VerAsa.AngoloSuX * 180 / System.Math.PI)
                sb.AppendFormat("{0:N1}", ang)
                sb.Append("°")
            End If
            ' As in every vector helper, this ToString is the only point where the shared
            ' builder's content leaves the method.
            txtas1 = sb.ToString()
        Else
            txtas0 = String.Empty
            txtas1 = String.Empty
        End If

    End Sub

    ''' <summary>
    ''' Crea dati di sintesi di calcolo
    ''' </summary>
    ''' <param name="ind">classe indicazioni di base</param>
    ''' <param name="txtad0">intestazione forze sullo <paramref name="comp">stato limite</paramref></param>
    ''' <param name="txtad1">dati <paramref name="comp">spinta dinamica</paramref> falda</param>
    ''' <remarks>da aggiornare componente orizzontale con componente verticale</remarks>
    ''' <history>
    ''' <para>25/01/2010	</para>
    ''' <para>30/01/2010 Aggiunto Coefficiente sismico riduzione Kw se In='vert'</para>
    ''' </history>
    Private Sub TestoSpintaAD(ByVal ind As IndicazioniBase,
                              ByVal comp As Boolean,
                              ByRef txtad0 As String, ByRef txtad1 As String,
                              ByVal sb As System.Text.StringBuilder)
        'Predefinito = metro
        Dim umo As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ' Reads VerAda; only a strictly positive Modulo makes the entry visible.
        Dim tda As Double = m_r.VerAda.Modulo
        Dim cmp As Double
        Dim ang As Double
        If tda > 0 Then
            ' The heading text is the same for both values of comp.
            txtad0 = "Spinta dinamica netta falda (a monte)"
            'ivalore
            sb.Length = 0
            ' Lever arms are taken from VerAda.x and VerAda.y relative to PuntoInferioreValle, as
            ' in the other helpers.
            If comp Then
                'bx
                cmp = m_r.VerAda.x - m_d.Muro.PuntoInferioreValle.x
                sb.AppendFormat("bx={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'by
                cmp = m_r.VerAda.y - m_d.Muro.PuntoInferioreValle.y
                sb.AppendFormat("by={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'V=
                cmp = m_r.VerAda.v
                sb.AppendFormat("V={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
                'H=
                cmp = m_r.VerAda.u
                sb.AppendFormat("H={0}", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
            Else
                'mod
                sb.Append(ind.UMConvenzioni.TestoMisura(tda, UMisConvenzioni.Tipologia.Forze, umo))
                sb.Append(", ")
                'ang
                ang = System.Math.Abs(m_r.VerAda.AngoloSuX * 180 / System.Math.PI)
                sb.AppendFormat("{0:N1}", ang)
                sb.Append("°")
            End If
            txtad1 = sb.ToString()
        Else
            ' Reset both outputs, so a hidden entry always gives an empty pair.
            txtad0 = String.Empty
            txtad1 = String.Empty
        End If

    End Sub


    ''' <summary>
    ''' Crea dati di sintesi di calcolo
    ''' </summary>
    ''' <param name="ind">classe indicazioni di base</param>
    ''' <param name="comp">sollecitazioni stati limite</param>
    ''' <param name="txtcm0">intestazione forze sullo <paramref name="comp">stato limite</paramref></param>
    ''' <param name="txtcm1">dati componente orizzontale di lettura <paramref name="comp">spinta per carichi sul terreno</paramref></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>25/01/2010	</para>
    ''' <para></para>
    ''' </history>
    Private Sub TestoSpintaCM(ByVal ind As IndicazioniBase,
                              ByVal comp As Boolean,
                              ByRef txtcm0 As String, ByRef txtcm1 As String,
                              ByVal sb As System.Text.StringBuilder)
        'Predefinito = metro
        Dim umo As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ' VerCsm supplies this entry; when its Modulo is not positive the heading stays empty and
        ' the entry is skipped.
        Dim tda As Double = m_r.VerCsm.Modulo
        Dim cmp As Double
        Dim ang As Double
        If tda > 0 Then
            txtcm0 = "Spinta per carichi sul terreno (a monte)"
            'ivalore
            sb.Length = 0
            ' comp only changes how the value is written; whether the entry appears depends solely
            ' on the Modulo test above.
            If comp Then
                'bx
                cmp = m_r.VerCsm.x - m_d.Muro.PuntoInferioreValle.x
                sb.AppendFormat("bx={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'by
                cmp = m_r.VerCsm.y - m_d.Muro.PuntoInferioreValle.y
                sb.AppendFormat("by={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'V=
                cmp = m_r.VerCsm.v
                sb.AppendFormat("V={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
                'H=
                cmp = m_r.VerCsm.u
                sb.AppendFormat("H={0}", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
            Else
                'mod
                sb.Append(ind.UMConvenzioni.TestoMisura(tda, UMisConvenzioni.Tipologia.Forze, umo))
                sb.Append(", ")
                'ang
                ang = System.Math.Abs(m_r.VerCsm.AngoloSuX * 180 / System.Math.PI)
                sb.AppendFormat("{0:N1}", ang)
                sb.Append("°")
            End If
            ' The value is written back through the ByRef parameter.
            txtcm1 = sb.ToString()
        Else
            txtcm0 = String.Empty
            txtcm1 = String.Empty
        End If

    End Sub

    ''' <summary>
    ''' Crea dati di sintesi di calcolo
    ''' </summary>
    ''' <param name="ind">classe indicazioni di base</param>
    ''' <param name="txttp0">intestazione forze sullo <paramref name="comp">stato limite</paramref></param>
    ''' <param name="txttp1">dati <paramref name="comp">spinta passiva</paramref> terreno</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>15/03/2010 creata</para>
    ''' </history>
    Private Sub TestoSpintaTP(ByVal ind As IndicazioniBase,
                              ByVal comp As Boolean,
                              ByRef txttp0 As String, ByRef txttp1 As String,
                              ByVal sb As System.Text.StringBuilder)
        'Predefinito = metro
        Dim umo As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ' Reads VerTsp for the downhill passive entry.
        Dim tda As Double = m_r.VerTsp.Modulo
        Dim cmp As Double
        Dim ang As Double
        If tda > 0 Then
            ' This entry is on the downhill side, yet in component form its bx and by are still
            ' measured from PuntoInferioreValle, the same origin used for the uphill entries.
            txttp0 = "Spinta passiva terreno (a valle)"
            'ivalore
            sb.Length = 0
            ' With comp, the four fields follow the same bx, by, V, H order as the uphill thrusts,
            ' so rows in the summary line up by position.
            If comp Then
                'bx
                cmp = m_r.VerTsp.x - m_d.Muro.PuntoInferioreValle.x
                sb.AppendFormat("bx={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'by
                cmp = m_r.VerTsp.y - m_d.Muro.PuntoInferioreValle.y
                sb.AppendFormat("by={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'V=
                cmp = m_r.VerTsp.v
                sb.AppendFormat("V={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
                'H=
                cmp = m_r.VerTsp.u
                sb.AppendFormat("H={0}", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
            Else
                'mod
                sb.Append(ind.UMConvenzioni.TestoMisura(tda, UMisConvenzioni.Tipologia.Forze, umo))
                sb.Append(", ")
                'ang
                ang = System.Math.Abs(m_r.VerTsp.AngoloSuX * 180 / System.Math.PI)
                sb.AppendFormat("{0:N1}", ang)
                sb.Append("°")
            End If
            ' The builder is cleared at the start of every vector helper, so this text contains
            ' only this entry's fields.
            txttp1 = sb.ToString()
        Else
            txttp0 = String.Empty
            txttp1 = String.Empty
        End If

    End Sub

    ''' <summary>
    ''' Crea dati di sintesi di calcolo
    ''' </summary>
    ''' <param name="ind">classe indicazioni di base</param>
    ''' <param name="txtap0">intestazione forze sullo <paramref name="comp">stato limite</paramref></param>
    ''' <param name="txtap1">dati <paramref name="comp">spinta idrostatica</paramref> a valle</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>15/03/2010 creata</para>
    ''' </history>
    Private Sub TestoSpintaAP(ByVal ind As IndicazioniBase,
                              ByVal comp As Boolean,
                              ByRef txtap0 As String, ByRef txtap1 As String,
                              ByVal sb As System.Text.StringBuilder)
        'Predefinito = metro
        Dim umo As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ' VerAsp feeds the downhill water entry; only a strictly positive Modulo shows it.
        Dim tda As Double = m_r.VerAsp.Modulo
        Dim cmp As Double
        Dim ang As Double
        If tda > 0 Then
            txtap0 = "Spinta idrostatica falda (a valle)"
            'ivalore
            sb.Length = 0
            ' Same component layout as the uphill water entry, with the same origin for bx and by.
            If comp Then
                'bx
                cmp = m_r.VerAsp.x - m_d.Muro.PuntoInferioreValle.x
                sb.AppendFormat("bx={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'by
                cmp = m_r.VerAsp.y - m_d.Muro.PuntoInferioreValle.y
                sb.AppendFormat("by={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'V=
                cmp = m_r.VerAsp.v
                sb.AppendFormat("V={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
                'H=
                cmp = m_r.VerAsp.u
                sb.AppendFormat("H={0}", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
            Else
                'mod
                sb.Append(ind.UMConvenzioni.TestoMisura(tda, UMisConvenzioni.Tipologia.Forze, umo))
                sb.Append(", ")
                'ang
                ang = System.Math.Abs(m_r.VerAsp.AngoloSuX * 180 / System.Math.PI)
                sb.AppendFormat("{0:N1}", ang)
                sb.Append("°")
            End If
            txtap1 = sb.ToString()
        Else
            ' Both ByRef outputs are cleared so TestiSpinte's .Length test sees the entry as
            ' absent.
            txtap0 = String.Empty
            txtap1 = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Crea dati di sintesi di calcolo
    ''' </summary>
    ''' <param name="ind">classe indicazioni di base</param>
    ''' <param name="comp">sollecitazioni stati limite</param>
    ''' <param name="txtpm0">intestazione forze sullo <paramref name="comp">stato limite</paramref></param>
    ''' <param name="txtpm1">dati componente orizzontale di lettura <paramref name="comp">peso terreno totale</paramref></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>25/01/2010	</para>
    ''' <para></para>
    ''' </history>
    Private Sub TestoSpintaPM(ByVal ind As IndicazioniBase,
                              ByVal comp As Boolean,
                              ByRef txtpm0 As String, ByRef txtpm1 As String,
                              ByVal sb As System.Text.StringBuilder)
        'Predefinito = metro
        Dim umo As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ' VerPpm supplies this weight entry. Although it is a weight, it is formatted with the
        ' same V/H and modulus-and-angle layouts as the thrusts.
        Dim tda As Double = m_r.VerPpm.Modulo
        Dim cmp As Double
        Dim ang As Double
        ' The entry is gated on the Modulo of the whole vector, not on its v component alone.
        If tda > 0 Then
            txtpm0 = "Peso terreno totale (a monte)"
            'ivalore
            sb.Length = 0
            ' In component form H is printed even when the u member is zero, because no field is
            ' ever skipped.
            If comp Then
                'bx
                cmp = m_r.VerPpm.x - m_d.Muro.PuntoInferioreValle.x
                sb.AppendFormat("bx={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'by
                cmp = m_r.VerPpm.y - m_d.Muro.PuntoInferioreValle.y
                sb.AppendFormat("by={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'V=
                cmp = m_r.VerPpm.v
                sb.AppendFormat("V={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
                'H=
                cmp = m_r.VerPpm.u
                sb.AppendFormat("H={0}", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
            Else
                'mod
                sb.Append(ind.UMConvenzioni.TestoMisura(tda, UMisConvenzioni.Tipologia.Forze, umo))
                sb.Append(", ")
                'ang
                ang = System.Math.Abs(m_r.VerPpm.AngoloSuX * 180 / System.Math.PI)
                sb.AppendFormat("{0:N1}", ang)
                sb.Append("°")
            End If
            ' Written back for TestiSpinte, which decides inclusion from txtpm0 only.
            txtpm1 = sb.ToString()
        Else
            txtpm0 = String.Empty
            txtpm1 = String.Empty
        End If


    End Sub

    ''' <summary>
    ''' Crea dati di sintesi di calcolo
    ''' </summary>
    ''' <param name="ind">classe indicazioni di base</param>
    ''' <param name="comp">sollecitazioni stati limite</param>
    ''' <param name="txtpv0">intestazione forze sullo <paramref name="comp">stato limite</paramref></param>
    ''' <param name="txtpv1">dati componente orizzontale di lettura <paramref name="comp">peso terreno totale</paramref></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>25/01/2010	</para>
    ''' <para></para>
    ''' </history>
    Private Sub TestoSpintaPV(ByVal ind As IndicazioniBase,
                              ByVal comp As Boolean,
                              ByRef txtpv0 As String, ByRef txtpv1 As String,
                              ByVal sb As System.Text.StringBuilder)
        'Predefinito = metro
        Dim umo As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ' VerPpv is the downhill counterpart of the weight entry and uses the same gate and
        ' formats.
        Dim tda As Double = m_r.VerPpv.Modulo
        Dim cmp As Double
        Dim ang As Double
        If tda > 0 Then
            txtpv0 = "Peso terreno totale (a valle)"
            'ivalore
            sb.Length = 0
            ' bx and by share the PuntoInferioreValle origin with all other entries.
            If comp Then
                'bx
                cmp = m_r.VerPpv.x - m_d.Muro.PuntoInferioreValle.x
                sb.AppendFormat("bx={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'by
                cmp = m_r.VerPpv.y - m_d.Muro.PuntoInferioreValle.y
                sb.AppendFormat("by={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'V=
                cmp = m_r.VerPpv.v
                sb.AppendFormat("V={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
                'H=
                cmp = m_r.VerPpv.u
                sb.AppendFormat("H={0}", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
            Else
                'mod
                sb.Append(ind.UMConvenzioni.TestoMisura(tda, UMisConvenzioni.Tipologia.Forze, umo))
                sb.Append(", ")
                'ang
                ang = System.Math.Abs(m_r.VerPpv.AngoloSuX * 180 / System.Math.PI)
                sb.AppendFormat("{0:N1}", ang)
                sb.Append("°")
            End If
            ' Copied out before the next helper resets the shared builder.
            txtpv1 = sb.ToString()
        Else
            txtpv0 = String.Empty
            txtpv1 = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Crea dati di sintesi di calcolo
    ''' </summary>
    ''' <param name="ind">classe indicazioni generali</param>
    ''' <param name="txtsi0">intestazione forze sullo <paramref name="comp">stato limite</paramref></param>
    ''' <param name="txtsi1">dati componente orizzontale di lettura <paramref name="comp">sottospinta idrostatica</paramref></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>14/02/2010	</para>
    ''' <para></para>
    ''' </history>
    Private Sub TestoSpintaSI(ByVal ind As IndicazioniBase,
                              ByVal comp As Boolean,
                              ByRef txtsi0 As String, ByRef txtsi1 As String,
                              ByVal sb As System.Text.StringBuilder)
        'Predefinito = metro
        Dim umo As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ' The Modulo is held in suis here rather than tda. It serves both as the gate and as the
        ' printed modulus in the non-component form.
        Dim suis As Double = m_r.VerSsi.Modulo
        Dim cmp As Double
        Dim ang As Double
        If suis > 0 Then
            ' The heading is set only when suis is strictly positive.
            txtsi0 = "Sottospinta idraulica (in fondazione)"
            'ivalore
            sb.Length = 0
            ' The component form reads VerSsi.x, .y, .v and .u in the same order as the other
            ' helpers.
            If comp Then
                'bx
                cmp = m_r.VerSsi.x - m_d.Muro.PuntoInferioreValle.x
                sb.AppendFormat("bx={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'by
                cmp = m_r.VerSsi.y - m_d.Muro.PuntoInferioreValle.y
                sb.AppendFormat("by={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'V=
                cmp = m_r.VerSsi.v
                sb.AppendFormat("V={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
                'H=
                cmp = m_r.VerSsi.u
                sb.AppendFormat("H={0}", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
            Else
                'mod
                sb.Append(ind.UMConvenzioni.TestoMisura(suis, UMisConvenzioni.Tipologia.Forze, umo))
                sb.Append(", ")
                'ang
                ang = System.Math.Abs(m_r.VerSsi.AngoloSuX * 180 / System.Math.PI)
                sb.AppendFormat("{0:N1}", ang)
                sb.Append("°")
            End If
            ' Passed back through the ByRef parameter; TestiSpinte keeps it only if txtsi0 is
            ' non-empty.
            txtsi1 = sb.ToString()
        Else
            txtsi0 = String.Empty
            txtsi1 = String.Empty
        End If

    End Sub


    ''' <summary>
    ''' Crea dati di sintesi di calcolo
    ''' </summary>
    ''' <param name="ind">classe indicazioni generali</param>
    ''' <param name="comp">sollecitazioni stati limite</param>
    ''' <param name="txtms0">intestazione forze sullo <paramref name="comp">stato limite</paramref></param>
    ''' <param name="txtms1">dati componente orizzontale di lettura <paramref name="comp">peso statico muro</paramref></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>15/03/2010 creata da Peso, ragionando sull'input delle azioni sismiche</para>
    ''' </history>
    Private Sub TestoSpintaMS(ByVal ind As IndicazioniBase,
                               ByVal comp As Boolean,
                               ByRef txtms0 As String, ByRef txtms1 As String,
                               ByVal sb As System.Text.StringBuilder)
        'Predefinito = metro
        Dim umo As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ' VerMs supplies the static wall-weight entry; a non-positive Modulo hides it.
        Dim tda As Double = m_r.VerMs.Modulo
        Dim cmp As Double
        Dim ang As Double
        If tda > 0 Then
            txtms0 = "Peso statico muro"
            'ivalore
            sb.Length = 0
            ' Component form with lever arms from PuntoInferioreValle and V, H from the v and u
            ' members.
            If comp Then
                'bx
                cmp = m_r.VerMs.x - m_d.Muro.PuntoInferioreValle.x
                sb.AppendFormat("bx={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'by
                cmp = m_r.VerMs.y - m_d.Muro.PuntoInferioreValle.y
                sb.AppendFormat("by={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'V=
                cmp = m_r.VerMs.v
                sb.AppendFormat("V={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
                'H=
                cmp = m_r.VerMs.u
                sb.AppendFormat("H={0}", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
            Else
                'mod
                sb.Append(ind.UMConvenzioni.TestoMisura(tda, UMisConvenzioni.Tipologia.Forze, umo))
                sb.Append(", ")
                'ang
                ang = System.Math.Abs(m_r.VerMs.AngoloSuX * 180 / System.Math.PI)
                sb.AppendFormat("{0:N1}", ang)
                sb.Append("°")
            End If
            ' Written back before returning; the builder is shared.
            txtms1 = sb.ToString()
        Else
            txtms0 = String.Empty
            txtms1 = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Crea dati di sintesi di calcolo
    ''' </summary>
    ''' <param name="ind">classe indicazioni generali</param>
    ''' <param name="comp">sollecitazioni stati limite</param>
    ''' <param name="txtmd0">intestazione forze sullo <paramref name="comp">stato limite</paramref></param>
    ''' <param name="txtmd1">dati <paramref name="comp">peso dinamico netto</paramref> muro</param>
    ''' <remarks>Da riesaminare parte dinamica netta.</remarks>
    ''' <history>
    ''' <para>15/03/2010 creata da Duplica</para>
    ''' </history>
    Private Sub TestoSpintaMD(ByVal ind As IndicazioniBase,
                               ByVal comp As Boolean,
                               ByRef txtmd0 As String, ByRef txtmd1 As String,
                               ByVal sb As System.Text.StringBuilder)
        'Predefinito = metro
        Dim umo As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ' VerMd supplies the dynamic wall-weight entry, gated like the others on a strictly
        ' positive Modulo.
        Dim tda As Double = m_r.VerMd.Modulo
        Dim cmp As Double
        Dim ang As Double
        If tda > 0 Then
            txtmd0 = "Componente dinamica netta peso muro"
            'ivalore
            sb.Length = 0
            ' The same four-field component layout as every other vector entry.
            If comp Then
                'bx
                cmp = m_r.VerMd.x - m_d.Muro.PuntoInferioreValle.x
                sb.AppendFormat("bx={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'by
                cmp = m_r.VerMd.y - m_d.Muro.PuntoInferioreValle.y
                sb.AppendFormat("by={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'V=
                cmp = m_r.VerMd.v
                sb.AppendFormat("V={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
                'H=
                cmp = m_r.VerMd.u
                sb.AppendFormat("H={0}", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
            Else
                'mod
                sb.Append(ind.UMConvenzioni.TestoMisura(tda, UMisConvenzioni.Tipologia.Forze, umo))
                sb.Append(", ")
                'ang
                ang = System.Math.Abs(m_r.VerMd.AngoloSuX * 180 / System.Math.PI)
                sb.AppendFormat("{0:N1}", ang)
                sb.Append("°")
            End If
            ' Copied out of the shared builder.
            txtmd1 = sb.ToString()
        Else
            txtmd0 = String.Empty
            txtmd1 = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Crea dati di sintesi di calcolo
    ''' </summary>
    ''' <param name="ind">classe indicazioni di base</param>
    ''' <param name="comp">sollecitazioni stati limite</param>
    ''' <param name="txtrt0">intestazione forze sullo <paramref name="comp">stato limite</paramref></param>
    ''' <param name="txtrt1">dati componente orizzontale di lettura <paramref name="comp">reazione di attrito</paramref></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>25/01/2010	</para>
    ''' <para></para>
    ''' </history>
    Private Sub TestoSpintaRT(ByVal ind As IndicazioniBase,
                              ByVal comp As Boolean,
                              ByRef txtrt0 As String, ByRef txtrt1 As String,
                              ByVal sb As System.Text.StringBuilder)
        'Predefinito = metro
        Dim umo As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ' The Modulo is held in fa here; it is both the visibility gate and the value printed in
        ' the modulus form.
        Dim fa As Double = m_r.VerRt.Modulo


        Dim cmp As Double
        Dim ang As Double
        If fa > 0 Then
            ' This entry's heading is added only when fa is strictly positive.
            txtrt0 = "Reazione di equilibrio del terreno"
            'ivalore
            sb.Length = 0
            ' Component form: VerRt's x and y relative to PuntoInferioreValle, then V and H.
            If comp Then
                'bx
                cmp = m_r.VerRt.x - m_d.Muro.PuntoInferioreValle.x
                sb.AppendFormat("bx={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'by
                cmp = m_r.VerRt.y - m_d.Muro.PuntoInferioreValle.y
                sb.AppendFormat("by={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Lunghezze, umo))
                'V=
                cmp = m_r.VerRt.v
                sb.AppendFormat("V={0},", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
                'H=
                cmp = m_r.VerRt.u
                sb.AppendFormat("H={0}", ind.UMConvenzioni.TestoMisura(cmp, UMisConvenzioni.Tipologia.Forze, umo))
            Else
                'mod
                sb.Append(ind.UMConvenzioni.TestoMisura(fa, UMisConvenzioni.Tipologia.Forze, umo))
                sb.Append(", ")
                'ang
                ang = System.Math.Abs(m_r.VerRt.AngoloSuX * 180 / System.Math.PI)
                sb.AppendFormat("{0:N1}", ang)
                sb.Append("°")
            End If
            ' The last vector helper called by TestiSpinte, so its builder content is not
            ' overwritten before the copy phase.
            txtrt1 = sb.ToString()
        Else
            txtrt0 = String.Empty
            txtrt1 = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Writes the moment pair without a builder: the value is the VerMdes text, a slash, then the
    ''' VerMsta text, each formatted as a moment. It takes no StringBuilder, so it neither reads nor
    ''' clears the shared one.
    ''' </summary>
    Private Sub TestoSpintaMom(ByVal ind As IndicazioniBase,
                              ByVal comp As Boolean,
                              ByRef tmom0 As String, ByRef tmom1 As String)
        'Predefinito = metro
        Dim umo As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ' The gate uses the absolute value, so a negative VerMdes still shows the entry (for
        ' example -12 passes, since |-12| > 0), while VerMdes = 0 hides it whatever VerMsta holds.
        If Math.Abs(m_r.VerMdes) > 0 Then
            tmom0 = "Momento ribaltante/stabilizzante:"
            ' The order is VerMdes, then VerMsta, with a bare slash between them matching the
            ' heading's order. VerMsta is printed whatever its value, including zero.
            tmom1 = ind.UMConvenzioni.TestoMisura(m_r.VerMdes, UMisConvenzioni.Tipologia.CoppieEMomenti, umo) + "/" + ind.UMConvenzioni.TestoMisura(m_r.VerMsta, UMisConvenzioni.Tipologia.CoppieEMomenti, umo)
        Else
            ' Both outputs are cleared so TestiSpinte treats the moment entry as absent.
            tmom0 = String.Empty
            tmom1 = String.Empty
        End If
    End Sub

#End Region

End Class
