Imports p_calsez

Partial Public Module EstPCalSez

    ''' <summary>
    ''' Extent of the section: the box around the vertices of all contours (and of the bars too
    ''' when conferri is set), with its middle point, its width along z and its height along y.
    ''' False, with the outputs untouched, for a section with no contour or a box with no area.
    ''' </summary>
    Public Function CalcolaIngombro(pfd As pfd_classePrincipale.PfdEc2, conferri As Boolean, ByRef pmed As G2dPunto, ByRef larg As Double, ByRef alte As Double) As Boolean
        If (pfd Is Nothing OrElse pfd.nrocon_ec2 <= 0) Then
            Return False
        End If
        Dim zmin As Double = pfd.Utl_zminver_()
        Dim zmax As Double = pfd.Utl_zmaxver_()
        Dim ymin As Double = pfd.Utl_yminver_()
        Dim ymax As Double = pfd.Utl_ymaxver_()
        If (conferri AndAlso pfd.nrofer_ec2 > 0) Then
            zmin = Math.Min(zmin, pfd.Utl_zminfer_())
            zmax = Math.Max(zmax, pfd.Utl_zmaxfer_())
            ymin = Math.Min(ymin, pfd.Utl_yminfer_())
            ymax = Math.Max(ymax, pfd.Utl_ymaxfer_())
        End If
        If (zmax - zmin <= 0 OrElse ymax - ymin <= 0) Then
            Return False
        End If
        larg = zmax - zmin
        alte = ymax - ymin
        pmed = New G2dPunto(0.5 * (zmin + zmax), 0.5 * (ymin + ymax))
        Return True
    End Function

    Partial Public Class DatiAsseNeutro

        ''' <summary>
        ''' Works out the neutral axis of the section from its equilibrium strain plane
        ''' (defoeq_ec2: strain = muz·y + muy·z + lam, positive in tension), in the drawing
        ''' plane where x is z. The axis direction points right (angle in (-90°, 90°]) and the
        ''' normal is the axis turned 90° anticlockwise; with a uniform strain the axis is taken
        ''' along x. Inf and sup are the section's extremes along the normal, sin and des along
        ''' the axis; the inf and sup points stand on the normal through the middle of the
        ''' extent, as do the neutral-axis point and the crack point (the centroid of the bars
        ''' in tension, or the tensioned edge without them). False, with nothing changed, for a
        ''' section with no extent.
        ''' </summary>
        Public Function Calcola(pfd As pfd_classePrincipale.PfdEc2) As Boolean
            Dim pmed As G2dPunto = G2dPunto.Zero
            Dim ingz As Double
            Dim ingy As Double
            If (EstPCalSez.CalcolaIngombro(pfd, False, pmed, ingz, ingy) = False) Then
                Return False
            End If
            m_pmed = pmed
            m_ingz = ingz
            m_ingy = ingy
            ' gradient of the strain in the drawing plane (x = z, y = y)
            Dim grad As New G2dVettore(pfd.defoeq_ec2(2), pfd.defoeq_ec2(1))
            If (grad.Modulo > 0) Then
                m_vean = grad.Ruotato270a() / grad.Modulo
                If (m_vean.u < 0 OrElse (m_vean.u = 0 AndAlso m_vean.v < 0)) Then
                    m_vean = m_vean.Ruotato180a()
                End If
            Else
                m_vean = New G2dVettore(1.0, 0.0)
            End If
            m_veno = m_vean.Ruotato90a()
            m_angan = Math.Atan2(m_vean.v, m_vean.u)
            ' extreme vertices along the normal and along the axis
            Dim prima As Boolean = True
            For pcon As Integer = 0 To pfd.nrocon_ec2 - 1
                For pver As Integer = 0 To pfd.nrover_ec2(pcon) - 1
                    Dim p As New G2dPunto(pfd.zsez_ec2(pcon, pver), pfd.ysez_ec2(pcon, pver))
                    Dim t As Double = m_veno.ProdScal(pmed, p)
                    Dim s As Double = m_vean.ProdScal(pmed, p)
                    If (prima OrElse t < m_deinf) Then
                        m_deinf = t : m_peinf = p
                    End If
                    If (prima OrElse t > m_desup) Then
                        m_desup = t : m_pesup = p
                    End If
                    If (prima OrElse s < m_desin) Then
                        m_desin = s : m_pesin = p
                    End If
                    If (prima OrElse s > m_dedes) Then
                        m_dedes = s : m_pedes = p
                    End If
                    prima = False
                Next
            Next
            m_pminf = pmed + m_veno * m_deinf
            m_pmsup = pmed + m_veno * m_desup
            ' strains at the edges; the strain is constant along the axis direction
            m_defoinf = pfd.Ec2_equilibrio_(m_peinf.x, m_peinf.y)
            m_defosup = pfd.Ec2_equilibrio_(m_pesup.x, m_pesup.y)
            m_defomin = Math.Min(m_defoinf, m_defosup)
            m_defomax = Math.Max(m_defoinf, m_defosup)
            ' strain state of the section
            If (Math.Abs(m_defomin) <= DEFO_NULLA AndAlso Math.Abs(m_defomax) <= DEFO_NULLA) Then
                m_sdse = p_calsez.Sdc.StatoDefoSezione.Nulla
            ElseIf (m_defomin >= 0) Then
                m_sdse = p_calsez.Sdc.StatoDefoSezione.Tutta_Tesa
            ElseIf (m_defomax <= 0) Then
                m_sdse = p_calsez.Sdc.StatoDefoSezione.Tutta_Compressa
            Else
                m_sdse = p_calsez.Sdc.StatoDefoSezione.Indefinito
            End If
            ' neutral axis: where the strain along the normal through the middle point is nil
            Dim pend As Double = grad.ProdScal(m_veno)
            If (Math.Abs(m_defomax - m_defomin) <= DEFO_NULLA OrElse pend = 0) Then
                m_poan = p_calsez.Sdc.StatoAsseNeutro.Indefinito
                m_ptan = pmed
            Else
                m_ptan = pmed + m_veno * (-pfd.Ec2_equilibrio_(pmed.x, pmed.y) / pend)
                If (m_defomin < 0 AndAlso m_defomax > 0) Then
                    m_poan = p_calsez.Sdc.StatoAsseNeutro.Interno
                Else
                    m_poan = p_calsez.Sdc.StatoAsseNeutro.Esterno
                End If
            End If
            ' crack point: centroid of the bars in tension, on the normal
            Dim af As Double = 0
            Dim tf As Double = 0
            For pfer As Integer = 0 To pfd.nrofer_ec2 - 1
                If (pfd.Ec2_equilibrio_(pfd.zfer_ec2(pfer), pfd.yfer_ec2(pfer)) > 0) Then
                    af += pfd.afer_ec2(pfer)
                    tf += pfd.afer_ec2(pfer) * m_veno.ProdScal(pmed, New G2dPunto(pfd.zfer_ec2(pfer), pfd.yfer_ec2(pfer)))
                End If
            Next
            If (af > 0) Then
                m_pdfe = pmed + m_veno * (tf / af)
            ElseIf (m_defoinf >= m_defosup) Then
                m_pdfe = m_pminf
            Else
                m_pdfe = m_pmsup
            End If
            Return True
        End Function

    End Class

End Module
