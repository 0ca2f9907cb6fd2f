Imports System.Xml
Public Module NorDM16gen96

    ''' <summary>DM 16 Gennaio 1996 - Intervento per damno sismico e categorie di Sottosuolo</summary>
    <Serializable()> _
    Public Enum ZonaSismica
        ''' <summary>
        ''' NonSismica is value 0 and so is the value of an uninitialised ZonaSismica.
        ''' </summary>
        NonSismica
        Zona1
        Zona2
        Zona3
        Zona4
    End Enum
    ''' <summary>
    ''' Nome Zona Sismica in NorDM16gen96
    ''' </summary>
    ''' <param name="zn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function NomeZonaSismica(ByVal zn As ZonaSismica) As String
        ' NonSismica and any value outside the enum both read "Non sismica".
        Select Case zn
            Case ZonaSismica.Zona1
                Return "Zona 1"
            Case ZonaSismica.Zona2
                Return "Zona 2"
            Case ZonaSismica.Zona3
                Return "Zona 3"
            Case ZonaSismica.Zona4
                Return "Zona 4"
            Case Else
                Return "Non sismica"
        End Select
    End Function
    ''' <summary>
    ''' Determina il grado di sismicita '''<para>Grado di sismicita' = esito in gradi della Scala di MERCALLI-SIEBERL corrispondente agli effetti che produrrebbe eventualmente nella zona un terremoto di intensita' massima.</para>
    ''' </summary>
    ''' <param name="zn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GradoDiSismicita(ByVal zn As ZonaSismica) As Integer
        Select Case zn
            Case ZonaSismica.Zona1
                Return 12
            Case ZonaSismica.Zona2
                Return 9
            Case ZonaSismica.Zona3
                Return 6
            Case ZonaSismica.Zona4
                Return 3
            Case Else
                ' Nothing in a function returning Integer is 0, so NonSismica and any value
                ' outside the enum yield grade 0.
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' <para>Coefficiente d'intensita' sismica K</para>
    ''' </summary>
    ''' <param name="s"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CoeffIntSismica(ByVal s As Integer) As Double
        ' K = (S - 2) / 100 with a floor of 0.02. S = 12 gives 0.10, S = 9 gives 0.07, S = 6
        ' gives 0.04, and S = 3 gives 0.01, which the floor lifts to 0.02. S = 0, as
        ' GradoDiSismicita returns for NonSismica, also gives 0.02, so the result is never
        ' zero.
        Return Math.Max((CDbl(s) - 2) / 100, 0.02)
    End Function
    ''' <summary>
    ''' Determinazione del Coefficiente di risposta
    ''' </summary>
    ''' <param name="T0">Period of vibration of structure, expressed in sec.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CoeffRisposta(ByVal T0 As Double) As Double
        ' Above 0.8 s the coefficient decays as T0^(-2/3). The 0.862 makes both branches meet
        ' at 0.8 s, since 0.862 / 0.8^(2/3) = 1.000. Example: T0 = 2 s gives 0.543. Zero or
        ' negative periods take the constant branch, so no division by zero occurs.
        If T0 > 0.8 Then
            Return 0.862 / T0 ^ (2 / 3)
        Else
            Return 1
        End If
    End Function
    ''' <summary>
    ''' <para>Protezione sismica.</para>
    ''' <para>NORMALE = Manufatti di importanza normale</para>
    ''' <para>PARTICOLARERISCHIO = Manufatti la cui funzionalita' in caso di sisma deve essere comunque preservata - ad esempio: ospedali, scuole, edifici pericolosi - come nei manufatti di cui al punto a comma 3 art. 1).</para>
    ''' <para>IMPORTANZAPRIMARIA = Manufatti di intereseste strategico per la protezione civile.</para>
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Enum ProtezioneSismica
        ''' <summary>
        ''' Normale is value 0 and so is the default. Only the other two members raise the
        ''' protection coefficient.
        ''' </summary>
        Normale
        ParticolareRischio
        ImportanzaPrimaria
    End Enum
    ''' <summary>
    ''' Coefficiente di protezione sismica
    ''' </summary>
    ''' <param name="ps"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CoeffProtSismica(ByVal ps As ProtezioneSismica) As Double
        ' Normale and any value outside the enum get 1.
        Select Case ps
            Case ProtezioneSismica.ImportanzaPrimaria
                Return 1.4
            Case ProtezioneSismica.ParticolareRischio
                Return 1.2
            Case Else
                Return 1
        End Select
    End Function
    ''' <summary>
    ''' Coefficiente di spinta attiva in condizioni sismiche
    ''' </summary>
    ''' <param name="fi">Angolo rispetto alla verticale di attrito interno Phi (deg)</param>
    ''' <param name="i">Angolo con la verticale del piano virtuale passante per il tallone della fondazione (deg, negativo se antiorario, positivo se orario)</param>
    ''' <param name="beta">Angolo rispetto all'orizzontale del paramento esterno rispetto all'orizzontale (deg)</param>
    ''' <param name="c">Coeffic. di intensita' sismica orizzontale: sisma verso l'esterno = +KH; sisma verso l'interno = -KH</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function KaSismica(ByVal fi As Double, ByVal i As Double, ByVal beta As Double, ByVal c As Double) As Double
        ' theta = atan(c) is taken in degrees first because it is added to i and beta in the
        ' Coulomb call below, which receives all its angles in degrees like fi. Example: c =
        ' 0.1 gives theta = 5.71 deg; c = -0.1, the inward case, gives -5.71 deg.
        Dim th As Double = Math.Atan(c) * 180.0 / Math.PI
        ' The Coulomb coefficient is evaluated with both the virtual plane and the facing
        ' rotated by theta, and the third argument is passed as zero. With c = 0 theta is 0
        ' and ka is the plain static value.
        Dim ka As Double = Geo.KaCoulomb(fi, i + th, 0, beta + th)
        ' beta and th are overwritten in radians only after the Coulomb call. Moving these two
        ' lines above it would hand radians to a call that is given degrees everywhere else in
        ' this function.
        beta = beta * Math.PI / 180
        th = Math.Atan(c)
        ' Correction factor q = cos^2(beta + theta) / (cos^2(beta) * cos(theta)). Example:
        ' beta = 0 and c = 0.1 reduce q to cos(5.71 deg) = 0.995, so ka drops by half a
        ' percent. c = 0 gives q = 1.
        Dim q As Double = Math.Cos(beta + th) ^ 2 / (Math.Cos(beta) ^ 2 * Math.Cos(th))
        ka *= q
        Return ka
    End Function
#Region "Sicurezza"
#Region "Metodo SLU Tagliante"
    ''' <summary>
    ''' Calcolo Vrd in assenza di armature
    ''' </summary>
    ''' <param name="Rck">Resistenza caratteristica cilindrica del cls [kg/cm^2]</param>
    ''' <param name="gammac">Coefficiente di sicurezza parziale [ ]</param>
    ''' <param name="Asl">Area dei ferri inferiori [cm^2]</param>
    ''' <param name="bw">larghezza minima della sezione [cm]</param>
    ''' <param name="d">altezza utile [cm]</param>
    ''' <param name="delta">Coeff. modificativo [ ]</param>
    ''' <returns>Resistenza cls, Vrd: [kg]</returns>
    ''' <remarks></remarks>
    Public Function SluTagNoArmVrd(ByVal Rck As Double, ByVal gammac As Double, ByVal Asl As Double, ByVal bw As Double, ByVal d As Double, Optional ByVal delta As Double = 1 _
                                   ) As Double
        ' Design tensile strength fctd = fct05 / gammac. Example: Rck 300 gives fctm 26.07 and
        ' fct05 18.25, which with gammac 1.6 becomes 11.41 kg/cm^2.
        Dim nd As Double = ClsFct05(Rck) / gammac
        ' Size factor k = 1.6 - d/100 with d in cm, never below 1. d = 30 gives 1.3, and any d
        ' of 60 cm or more gives 1.
        Dim k As Double = Math.Max(100, 160 - d) / 100
        ' Ratio of longitudinal steel. A bw or d of zero divides by zero, which in Double
        ' gives Infinity or NaN instead of an exception.
        Dim p As Double = Asl / (bw * d)
        ' Example: Rck 300, gammac 1.6, bw 30, d 50 and Asl 6 give p 0.004 and k 1.1, so Vrd =
        ' 0.25 * 11.41 * 1.1 * 1.2 * 1500 = about 5650 kg.
        Return 0.25 * nd * k * (1 + 50 * p) * bw * d * delta
    End Function
    ''' <summary>
    ''' Calcolo Vcls, in presenza di armature
    ''' </summary>
    ''' <param name="Rck">Resistenza caratteristica cilindrica del cls [kg/cm^2]</param>
    ''' <param name="gammac">Coefficiente di sicurezza parziale [ ]</param>
    ''' <param name="bw">larghezza minima della sezione [cm]</param>
    ''' <param name="d">altezza utile [cm]</param>
    ''' <param name="alpha">Inclinazione dell'armatura a taglio rispetto all'asse trave [deg]; 90 deg = trave dotata di sole staffe, 45 deg &lt; α &lt; 90 deg trave dotata di sole staffe ed armature inclinate;</param>
    ''' <returns>Resistenza cls, Vcls: [kg]</returns>
    ''' <remarks></remarks>
    Public Function SluTagArmVcls(ByVal Rck As Double, ByVal gammac As Double, ByVal bw As Double, ByVal d As Double, Optional ByVal alpha As Double = 90 _
                                  ) As Double
        ' Unlike the other shear checks here, this one uses the compressive fck = 0.83 Rck
        ' rather than the tensile fractile. Example: Rck 300 and gammac 1.6 give fc = 155.6
        ' kg/cm^2.
        Dim fc As Double = ClsFck(Rck) / gammac
        ' Only angles from 45 up to but not including 90 degrees take the inclined branch. 90
        ' degrees, and any angle outside 45 to 90, use the stirrup-only formula.
        If alpha <> 90D AndAlso alpha >= 45D AndAlso alpha <= 90D Then
            ' The value named cosec is the cotangent of alpha: 1 at 45 deg, 0.577 at 60 deg
            ' and 0.268 at 75 deg.
            Dim cosec As Double = 1 / Math.Tan(alpha * Math.PI / 180)
            Dim v1 As Double = 0.3 * fc * bw * d * (1 + cosec)
            Dim v2 As Double = 0.45 * fc * bw * d
            ' The 0.45 cap governs whenever the cotangent exceeds 0.5, that is for alpha below
            ' about 63.4 deg. Example: alpha 60 gives v1 = 0.473 and v2 = 0.45 times fc*bw*d,
            ' while alpha 75 gives v1 = 0.380, below the cap.
            Return Math.Min(v1, v2)
        Else
            ' Example: Rck 300, gammac 1.6, bw 30 and d 50 give 0.3 * 155.6 * 1500 = about
            ' 70,000 kg.
            Return 0.3 * fc * bw * d
        End If
    End Function
    ''' <summary>
    ''' Calcolo Vcd: resistenza di calcolo delle bielle di cls
    ''' </summary>
    ''' <param name="Rck">Resistenza caratteristica cilindrica del cls [kg/cm^2]</param>
    ''' <param name="gammac">Coefficiente di sicurezza parziale [ ]</param>
    ''' <param name="bw">larghezza minima della sezione [cm]</param>
    ''' <param name="d">altezza utile [cm]</param>
    ''' <param name="delta">Coeff. modificativo [ ]</param>
    ''' <returns>Resistenza di calcolo delle bielle di cls, Vcd: [kg]</returns>
    ''' <remarks></remarks>
    Public Function SluTagArmVcd(ByVal Rck As Double, ByVal gammac As Double, ByVal bw As Double, ByVal d As Double, Optional ByVal delta As Double = 1 _
                                  ) As Double
        ' Uses the same tensile design strength as SluTagNoArmVrd. Example: Rck 300, gammac
        ' 1.6, bw 30, d 50 and delta 1 give 0.6 * 11.41 * 1500 = about 10,270 kg.
        Dim fc05 As Double = ClsFct05(Rck) / gammac
        Return 0.6 * fc05 * bw * d * delta
    End Function
    ''' <summary>
    ''' Calcolo Vwd: resistenza di calcolo delle staffe
    ''' </summary>
    ''' <param name="fyk">Snervamento caratteristico dell'acciaio [kg/cm^2]</param>
    ''' <param name="gammas">Coefficiente di sicurezza parziale [ ]</param>
    ''' <param name="Asw">area della sezione della staffa [cm^2]: per staffe a 2 bracci = 2.Asb</param>
    ''' <param name="s">passo staffe [cm]</param>
    ''' <param name="d">altezza utile [cm]</param>
    ''' <param name="alpha">Inclinazione dell'armatura a taglio rispetto all'asse trave [deg]; 90 deg = trave dotata di sole staffe, 30 deg &lt; α &lt; 90 deg trave dotata di sole staffe ed armature inclinate; 30 deg &lt; α &lt; 60 deg trave dotata di sole staffe ed armature inclinate con biellamento contemporaneo</param>
    ''' <returns>resistenza di calcolo delle staffe, Vwd: [kg]</returns>
    ''' <remarks></remarks>
    Public Function SluTagArmVwd(ByVal fyk As Double, ByVal gammas As Double, ByVal Asw As Double, ByVal s As Double, ByVal d As Double, Optional ByVal alpha As Double = 90 _
                                  ) As Double
        Dim fy As Double = fyk / gammas
        ' The 90 degree case is split off so that stirrups use exactly 1 instead of sin + cos
        ' in floating point, where cos(pi/2) is a tiny nonzero value.
        If alpha <> 90D Then
            Dim rad As Double = alpha * Math.PI / 180
            Dim cos As Double = Math.Cos(rad)
            Dim sin As Double = Math.Sin(rad)
            ' Inclined bars add the factor sin + cos, which is 1.366 at 60 deg and 1.414 at 45
            ' deg. A spacing s of zero divides by zero.
            Return Asw * fy * (0.9 * d / s) * (sin + cos)
        Else
            ' Lever arm taken as 0.9 d. Example: FeB 44k (fy 4300 / 1.15 = 3739), Asw 1.0
            ' cm^2, s 20 and d 50 give 1.0 * 3739 * 2.25 = about 8410 kg.
            Return Asw * fy * (0.9 * d / s)
        End If
    End Function
    ''' <summary>
    ''' Braccio del momento interno   per il calcolo Vrd, sia in presenza che in assenza di armature
    ''' </summary>
    ''' <param name="d">altezza utile [cm]</param>
    ''' <param name="alpha">Inclinazione dell'armatura a taglio rispetto all'asse trave [deg]; 90 deg = trave dotata di sole staffe, 45 deg &lt; α &lt; 90 deg trave dotata di sole staffe ed armature inclinate;</param>
    ''' <returns>zeta: [cm]</returns>
    ''' <remarks>Si assume z = 0.9 * d</remarks>
    Public Function SluTagArmA1(ByVal d As Double, Optional ByVal alpha As Double = 90) As Double
        ' Split off for the same reason as in SluTagArmVwd, so that stirrups return exactly
        ' 0.9 d.
        If alpha <> 90D Then
            Dim c As Double = 1 / Math.Tan(alpha * Math.PI / 180)
            Dim z1 As Double = 0.9 * d * (1 - c)
            Dim z2 As Double = 0.2 * d
            ' z = max(0.9 d (1 - cot alpha), 0.2 d). Example: d 50 and alpha 60 give z1 = 19.0
            ' and z2 = 10, so z is 19.0 cm. At 45 deg z1 drops to 0 and the 0.2 d floor of 10
            ' cm applies, as it does for every angle below 45.
            Return Math.Max(z1, z2)
        Else
            Return 0.9 * d

        End If
    End Function
#End Region
#Region "Metodo SLU Punzonamento"
    ''' <summary>
    ''' Calcolo Vfls2, in assenza di armature
    ''' </summary>
    ''' <param name="Rck">Resistenza caratteristica cilindrica del cls [kg/cm^2]</param>
    ''' <param name="gammac">Coefficiente di sicurezza parziale [ ]</param>
    ''' <param name="u">perimetro del profilo ridotto di controllo [cm]</param>
    ''' <param name="h">larghezza della soletta [cm]</param>
    ''' <returns>Resistenza cls, Vfls2: [kg]</returns>
    ''' <remarks></remarks>
    Public Function SluPunNoArmFcls(ByVal Rck As Double, ByVal gammac As Double, ByVal u As Double, ByVal h As Double) As Double
        ' Example: Rck 300, gammac 1.6, u 200 cm and h 20 cm give 0.25 * 200 * 20 * 11.41 =
        ' about 11,400 kg.
        Dim fc05 As Double = ClsFct05(Rck) / gammac
        Return 0.25 * u * h * fc05
    End Function
#End Region
#End Region
#Region "Materiali"
#Region "Calcestruzzo"
    ''' <summary>
    ''' <para>CLASSI DI CALCESTRUZZO secondo All. alla Circolare 15 Ottobre 1996, n. 252 AA.GG./ STC: Istruzioni per l'applicazione delle "Norme tecniche relative alle costruzioni in zone sismiche" di cui al D.M. 16 gennaio 1996.</para>
    ''' <para>Personalizzato: qualsiasi valore</para>
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Enum ClasseCLS
        ''' <summary>
        ''' Members are written to XML as integers under "cla", so they must keep their order:
        ''' inserting or reordering members changes the meaning of saved files. Personalizzato,
        ''' value 0, is also the default. Each RckNN member stands for NN * 10 kg/cm^2, for
        ''' example Rck15 for 150.
        ''' </summary>
        Personalizzato
        Rck15
        Rck20
        Rck25
        Rck30
        Rck35
        Rck40
        Rck45
        Rck50
        Rck55
        Rck60
        Rck65
        Rck70
        Rck75
        Rck80
        Rck85
        Rck90
        Rck95
    End Enum
    ''' <summary>
    ''' Nome Classe Calcestruzzo
    ''' </summary>
    ''' <param name="pcla"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ClsNome(ByVal pcla As ClasseCLS) As String
        ' Values outside the enum, which ConvertiDaXml can produce, return an empty name.
        Select Case pcla
            Case ClasseCLS.Rck15 : Return "Rck 150"
            Case ClasseCLS.Rck20 : Return "Rck 200"
            Case ClasseCLS.Rck25 : Return "Rck 250"
            Case ClasseCLS.Rck30 : Return "Rck 300"
            Case ClasseCLS.Rck35 : Return "Rck 350"
            Case ClasseCLS.Rck40 : Return "Rck 400"
            Case ClasseCLS.Rck45 : Return "Rck 450"
            Case ClasseCLS.Rck50 : Return "Rck 500"
            Case ClasseCLS.Rck55 : Return "Rck 550"
            Case ClasseCLS.Rck60 : Return "Rck 600"
            Case ClasseCLS.Rck65 : Return "Rck 650"
            Case ClasseCLS.Rck70 : Return "Rck 700"
            Case ClasseCLS.Rck75 : Return "Rck 750"
            Case ClasseCLS.Rck80 : Return "Rck 800"
            Case ClasseCLS.Rck85 : Return "Rck 850"
            Case ClasseCLS.Rck90 : Return "Rck 900"
            Case ClasseCLS.Rck95 : Return "Rck 950"
            Case ClasseCLS.Personalizzato : Return "Personalizzato"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>
    ''' Resistenza cilindica Rck
    ''' </summary>
    ''' <param name="pcla"></param>
    ''' <returns>Resistenza cilindica Rck: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsRck(ByVal pcla As ClasseCLS) As Double
        ' Personalizzato and values outside the enum return 0. Every overload that takes a
        ' class goes through this function, so a custom Rck has to be passed as a number
        ' instead.
        Select Case pcla
            Case ClasseCLS.Rck15 : Return 150
            Case ClasseCLS.Rck20 : Return 200
            Case ClasseCLS.Rck25 : Return 250
            Case ClasseCLS.Rck30 : Return 300
            Case ClasseCLS.Rck35 : Return 350
            Case ClasseCLS.Rck40 : Return 400
            Case ClasseCLS.Rck45 : Return 450
            Case ClasseCLS.Rck50 : Return 500
            Case ClasseCLS.Rck55 : Return 550
            Case ClasseCLS.Rck60 : Return 600
            Case ClasseCLS.Rck65 : Return 650
            Case ClasseCLS.Rck70 : Return 700
            Case ClasseCLS.Rck75 : Return 750
            Case ClasseCLS.Rck80 : Return 800
            Case ClasseCLS.Rck85 : Return 850
            Case ClasseCLS.Rck90 : Return 900
            Case ClasseCLS.Rck95 : Return 950
            Case Else : Return 0
        End Select
    End Function
    ''' <summary>
    ''' Modulo di Elasticita' Longitudinale del cls
    ''' </summary>
    ''' <param name="Rck">Resistenza caratteristica cilindrica del cls [kg/cm^2]</param>
    ''' <returns>Modulo di Elasticita' Longitudinale, cls, [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsE(ByVal Rck As Double) As Double
        ' Returns 0 instead of the NaN that the square root of a negative would give.
        ' ClsE(ClasseCLS.Personalizzato) reaches this guard because ClsRck returns 0 for that
        ' class.
        If Rck <= 0 Then Return 0
        ' E = 57000 * sqrt(Rck / 10). Example: Rck 300 gives 57000 * 5.477 = about 312,200
        ' kg/cm^2.
        Return 5700 * Math.Sqrt(Rck / 10) * 10
    End Function
    ''' <summary>
    ''' Modulo di Elasticita' Longitudinale del cls
    ''' </summary>
    ''' <param name="pcla">Classe cls</param>
    ''' <returns>Modulo di Elasticita' Longitudinale, cls, [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsE(ByVal pcla As ClasseCLS) As Double
        Dim Rck As Double = ClsRck(pcla)
        Return ClsE(Rck)
    End Function
    ''' <summary>
    ''' Determinazione della Tensione ammissibile in assenza di Pilastri, per flessione ed azione assiale del cls
    ''' </summary>
    ''' <param name="Rck">Resistenza caratteristica cilindrica del cls [kg/cm^2]</param>
    ''' <returns>Tensione ammissibile in assenza di Pilastri, per flessione ed azione assiale del cls [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsTensAmm(ByVal Rck As Double) As Double
        ' Linear in Rck: 60 kg/cm^2 at Rck 150 plus 1 for every 4 above it. Example: Rck 300
        ' gives 97.5. There is no zero guard, so Rck 0, which ClsRck returns for
        ' Personalizzato, gives 22.5.
        Return 60 + (Rck - 150) / 4
    End Function
    ''' <summary>
    ''' Determinazione della Tensione ammissibile in assenza di Pilastri, per flessione ed azione assiale del cls
    ''' </summary>
    ''' <param name="pcla">Classe cls</param>
    ''' <returns>Tensione ammissibile in assenza di Pilastri, per flessione ed azione assiale del cls [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsTensAmm(ByVal pcla As ClasseCLS) As Double
        Dim Rck As Double = ClsRck(pcla)
        Return ClsTensAmm(Rck)
    End Function
    ''' <summary>
    ''' Determinazione della Tensione ammissibile in caso di Pilastri, per flessione ed azione assiale del cls
    ''' </summary>
    ''' <param name="Rck">Resistenza caratteristica cilindrica del cls [kg/cm^2]</param>
    ''' <param name="s">Dimensione minima della sezione trasversale [cm]</param>
    ''' <returns>Tensione ammissibile in caso di Pilastri, per flessione ed azione assiale del cls [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsTensAmmPil(ByVal Rck As Double, ByVal s As Double) As Double
        Dim ta As Double = ClsTensAmm(Rck)
        ' Sections thinner than 25 cm lose 3 percent of the column stress per cm. Example: Rck
        ' 300 and s 20 give 0.7 * 0.85 * 97.5 = about 58.0 kg/cm^2, against 68.25 for s of 25
        ' and above. Both branches agree at s = 25.
        If s < 25 Then
            Return 0.7 * (1 - 0.03 * (25 - s)) * ta
        Else
            Return 0.7 * ta
        End If
    End Function
    ''' <summary>
    ''' Determinazione della Tensione ammissibile in caso di Pilastri, per flessione ed azione assiale del cls
    ''' </summary>
    ''' <param name="pcla">Classe cls</param>
    ''' <param name="s">Dimensione minima della sezione trasversale [cm]</param>
    ''' <returns>Tensione ammissibile in caso di Pilastri, per flessione ed azione assiale del cls [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsTensAmmPil(ByVal pcla As ClasseCLS, ByVal s As Double) As Double
        Dim Rck As Double = ClsRck(pcla)
        Return ClsTensAmmPil(Rck, s)
    End Function
    ''' <summary>
    ''' Valore tauc0 da cui dipende la tensione tangenziale ammissibile di aderenza delle barre di acciaio
    ''' </summary>
    ''' <param name="Rck">Resistenza caratteristica cilindrica del cls [kg/cm^2]</param>
    ''' <returns>tauc0: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsTauC0(ByVal Rck As Double) As Double
        ' Example: Rck 300 gives 4 + 2 = 6 kg/cm^2. Rck 0 gives 2, because there is no guard.
        Return 4 + (Rck - 150) / 75
    End Function
    ''' <summary>
    ''' Valore tauc0 da cui dipende la tensione tangenziale ammissibile di aderenza delle barre di acciaio
    ''' </summary>
    ''' <param name="pcla">Classe cls</param>
    ''' <returns>tauc0: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsTauC0(ByVal pcla As ClasseCLS) As Double
        Dim Rck As Double = ClsRck(pcla)
        Return ClsTauC0(Rck)
    End Function
    ''' <summary>
    ''' Valore tauc1 da cui dipende la tensione tangenziale ammissibile di aderenza delle barre di acciaio
    ''' </summary>
    ''' <param name="Rck">Resistenza caratteristica cilindrica del cls [kg/cm^2]</param>
    ''' <returns>tauc1: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsTauC1(ByVal Rck As Double) As Double
        ' Example: Rck 300 gives 14 + 4.29 = 18.29 kg/cm^2.
        Return 14 + (Rck - 150) / 35
    End Function
    ''' <summary>
    ''' Valore tauc1 da cui dipende la tensione tangenziale ammissibile di aderenza delle barre di acciaio
    ''' </summary>
    ''' <param name="pcla">Classe cls</param>
    ''' <returns>tauc1: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsTauC1(ByVal pcla As ClasseCLS) As Double
        Dim Rck As Double = ClsRck(pcla)
        Return ClsTauC1(Rck)
    End Function
    ''' <summary>
    ''' Coefficiente parziale di sicurezza per le Caratteristiche di resistenza dei materiali (Cls)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ClsGammac() As Double
        Get
            ' Used by DatiCls for every standard class. Personalizzato uses its own stored
            ' value instead.
            Return 1.6
        End Get
    End Property
    ''' <summary>
    ''' Coefficiente parziale di sicurezza-Coeff. riduttivo della resistenza viscosa a compress. monoassiale nei confronti della resistenza monoassiale da prove su provini cilindrici (Cls)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ClsAlfacc() As Double
        Get
            ' Used by DatiCls for every standard class and is a factor in Fcd.
            Return 0.85
        End Get
    End Property
    ''' <summary>
    ''' Resistenza caratteristica a compressione uniassiale (Cls)
    ''' </summary>
    ''' <param name="Rck">Resistenza caratteristica cilindrica del cls [kg/cm^2]</param>
    ''' <returns>resistenza cilindrica fck: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsFck(ByVal Rck As Double) As Double
        ' Example: Rck 300 gives fck = 249 kg/cm^2. Rck 0 gives 0.
        Return 0.83 * Rck
    End Function
    ''' <summary>
    ''' Resistenza caratteristica a compressione uniassiale (Cls)
    ''' </summary>
    ''' <param name="pcla">Classe cls</param>
    ''' <returns>resistenza cilindrica fck: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsFck(ByVal pcla As ClasseCLS) As Double
        Dim Rck As Double = ClsRck(pcla)
        Return ClsFck(Rck)
    End Function
    ''' <summary>
    ''' Resistenza media  a trazione semplice (Cls)
    ''' </summary>
    ''' <param name="Rck">Resistenza caratteristica cilindrica del cls [kg/cm^2]</param>
    ''' <returns>Resistenza media  a trazione semplice, fctm: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsFctm(ByVal Rck As Double) As Double
        ' Same guard as ClsE: a non-positive Rck returns 0 instead of NaN from the fractional
        ' power, so every tensile value derived from it is also 0.
        If Rck <= 0 Then Return 0
        ' Rck is divided by 10 before the 2/3 power and the result is multiplied back by 10.
        ' Example: Rck 300 gives 30^(2/3) = 9.655, so fctm = 26.07 kg/cm^2.
        Return 0.27 * (Rck / 10) ^ (2 / 3) * 10
    End Function
    ''' <summary>
    ''' Resistenza media  a trazione semplice (Cls)
    ''' </summary>
    ''' <param name="pcla">Classe cls</param>
    ''' <returns>Resistenza media  a trazione semplice, fctm: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsFctm(ByVal pcla As ClasseCLS) As Double
        Dim Rck As Double = ClsRck(pcla)
        Return ClsFctm(Rck)
    End Function
    ''' <summary>
    ''' Resistenza caratteristica a trazione semplice (Cls) (5° percentile)
    ''' </summary>
    ''' <param name="Rck">Resistenza caratteristica cilindrica del cls [kg/cm^2]</param>
    ''' <returns>Resistenza caratteristica a trazione semplice, f05: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsFct05(ByVal Rck As Double) As Double
        Dim fctm As Double = ClsFctm(Rck)
        ' Example: Rck 300 gives 0.7 * 26.07 = 18.25 kg/cm^2. This value feeds every shear and
        ' punching check above.
        Return fctm * 0.7
    End Function
    ''' <summary>
    ''' Resistenza caratteristica a trazione semplice (Cls) (5° percentile)
    ''' </summary>
    ''' <param name="pcla">Classe cls</param>
    ''' <returns>Resistenza caratteristica a trazione semplice, f05: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsFct05(ByVal pcla As ClasseCLS) As Double
        Dim Rck As Double = ClsRck(pcla)
        Return ClsFct05(Rck)
    End Function
    ''' <summary>
    ''' Resistenza caratteristica a trazione semplice (Cls) (95° percentile)
    ''' </summary>
    ''' <param name="Rck">Resistenza caratteristica cilindrica del cls [kg/cm^2]</param>
    ''' <returns>Resistenza caratteristica a trazione semplice, f95: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsFct95(ByVal Rck As Double) As Double
        Dim fctm As Double = ClsFctm(Rck)
        ' Example: Rck 300 gives 1.3 * 26.07 = 33.89 kg/cm^2.
        Return fctm * 1.3
    End Function
    ''' <summary>
    ''' Resistenza caratteristica a trazione semplice (Cls) (95° percentile)
    ''' </summary>
    ''' <param name="pcla">Classe cls</param>
    ''' <returns>Resistenza caratteristica a trazione semplice, f95: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsFct95(ByVal pcla As ClasseCLS) As Double
        Dim Rck As Double = ClsRck(pcla)
        Return ClsFct95(Rck)
    End Function
    ''' <summary>
    ''' Resistenza media  a trazione per flessione (Cls)
    ''' </summary>
    ''' <param name="Rck">Resistenza caratteristica cilindrica del cls [kg/cm^2]</param>
    ''' <returns>Resistenza media  a trazione per flessione, fcfm: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsFcfm(ByVal Rck As Double) As Double
        Dim fctm As Double = ClsFctm(Rck)
        ' Example: Rck 300 gives 1.2 * 26.07 = 31.28 kg/cm^2.
        Return fctm * 1.2
    End Function
    ''' <summary>
    ''' Resistenza media  a trazione per flessione (Cls)
    ''' </summary>
    ''' <param name="pcla">Classe cls</param>
    ''' <returns>Resistenza media  a trazione per flessione, fcfm: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function ClsFcfm(ByVal pcla As ClasseCLS) As Double
        Dim Rck As Double = ClsRck(pcla)
        Return ClsFcfm(Rck)
    End Function
    ''' <summary>
    ''' Deformazione unitaria per tensione nel cls pari a 0.85 * fcd
    ''' </summary>
    ''' <value></value>
    ''' <returns>Epsc: valore unitario non millesimato</returns>
    ''' <remarks></remarks>
    ReadOnly Property ClsEpsc() As Double
        Get
            ' Kept in per mille. DatiCls.DatiVerMomNorSLU multiplies it by 0.001 to get a
            ' strain of 0.002.
            Return 2
        End Get
    End Property
    ''' <summary>
    ''' Deformazione unitaria cls ultima
    ''' </summary>
    ''' <value></value>
    ''' <returns>Epscu: valore unitario non millesimato</returns>
    ''' <remarks></remarks>
    ReadOnly Property ClsEpscu() As Double
        Get
            ' Kept in per mille and becomes 0.0035 after the same scaling.
            Return 3.5
        End Get
    End Property
    ''' <summary>
    ''' Deformazione SLU- Esponente pratico del legame Sigma-Epsilon
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ClsEspn() As Double
        Get
            ' Passed unchanged as espn by DatiCls.DatiVerMomNorSLU for every class.
            Return 2
        End Get
    End Property
#End Region
#Region "Acciaio per Cemento Armato"
    ''' <summary>
    ''' <para>Acciaio per Cemento Armato secondo All. alla Circolare 15 Ottobre 1996, n. 252 AA.GG./ STC: Istruzioni per l'applicazione delle "Norme tecniche relative alle costruzioni in zone sismiche" di cui al D.M. 16 gennaio 1996.</para>
    ''' <para>Personalizzato: qualsiasi valore</para>
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Enum ClasseBar
        ''' <summary>
        ''' Written to XML as integers under "cla"; member order must not change.
        ''' </summary>
        Personalizzato
        FeB22k
        FeB32k
        FeB38k
        FeB44k
    End Enum
    ''' <summary>
    ''' Nome Acciaio per Cemento Armato
    ''' </summary>
    ''' <param name="pcla"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BarNome(ByVal pcla As ClasseBar) As String
        ' Values outside the enum return an empty name.
        Select Case pcla
            Case ClasseBar.FeB22k : Return "FeB 22k"
            Case ClasseBar.FeB32k : Return "FeB 32k"
            Case ClasseBar.FeB38k : Return "FeB 38k"
            Case ClasseBar.FeB44k : Return "FeB 44k"
            Case ClasseBar.Personalizzato : Return "Personalizzato"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>
    ''' Modulo di Elasticita' Longitudinale di acciaio qualsiasi [kg/cm^2]
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property BarE() As Double
        Get
            Return 2060000
        End Get
    End Property
    ''' <summary>
    ''' Tensione ammissibile per flessione ed azione assiale [kg/cm^2]
    ''' </summary>
    ''' <param name="pcla">Classe acciaio per cemento armato</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BarTensAmm(ByVal pcla As ClasseBar) As Double
        ' Personalizzato and values outside the enum return 0. DatiBarre uses its own stored
        ' value for Personalizzato.
        Select Case pcla
            Case ClasseBar.FeB22k : Return 1150
            Case ClasseBar.FeB32k : Return 1550
            Case ClasseBar.FeB38k : Return 2150
            Case ClasseBar.FeB44k : Return 2550
            Case Else : Return 0
        End Select
    End Function
    ''' <summary>
    ''' Coefficiente di omogeneizzazione Barre
    ''' </summary>
    ''' <value></value>
    ''' <returns>15</returns>
    ''' <remarks></remarks>
    ReadOnly Property BarCoefOmog() As Double
        Get
            Return 15
        End Get
    End Property
    ''' <summary>
    ''' Tensione tangenziale ammissibile di aderenza delle barre di acciaio [kg/cm^2]
    ''' </summary>
    ''' <param name="Rck">Resistenza caratteristica cilindrica del cls [kg/cm^2]</param>
    ''' <param name="pcla">Classe acciaio per cemento armato</param>
    ''' <returns>Tensione tangenziale ammissibile di aderenza: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function BarTauB(ByVal Rck As Double, ByVal pcla As ClasseBar) As Double
        ' FeB 22k and 32k get 1.5 tauc0, while FeB 38k and 44k get 3 tauc0. Example: Rck 300
        ' gives 9 and 18 kg/cm^2. Personalizzato gives 0.
        Dim tauc0 As Double = ClsTauC0(Rck)
        Select Case pcla
            Case ClasseBar.FeB22k, ClasseBar.FeB32k
                Return 1.5D * tauc0
            Case ClasseBar.FeB38k, ClasseBar.FeB44k
                Return 3 * tauc0
            Case Else : Return 0
        End Select
    End Function
    ''' <summary>
    ''' Tensione tangenziale ammissibile di aderenza delle barre di acciaio [kg/cm^2]
    ''' </summary>
    ''' <param name="pclac">Classe cls</param>
    ''' <param name="pclas">Classe acciaio per cemento armato</param>
    ''' <returns>Tensione tangenziale ammissibile di aderenza: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function BarTauB(ByVal pclac As ClasseCLS, ByVal pclas As ClasseBar) As Double
        Dim Rck As Double = ClsRck(pclac)
        Return BarTauB(Rck, pclas)
    End Function
    ''' <summary>
    ''' coefficiente di sicurezza parziale per le caratteristiche di resistenza dei materiali
    ''' </summary>
    ''' <value></value>
    ''' <returns>1.15</returns>
    ''' <remarks></remarks>
    ReadOnly Property BarGammas() As Double
        Get
            Return 1.15
        End Get
    End Property
    ''' <summary>
    ''' Tensione caratteristica di snervamento [kg/cm^2]
    ''' </summary>
    ''' <param name="pcla">Classe cls</param>
    ''' <returns>Tensione caratteristica di snervamento: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function BarFyk(ByVal pcla As ClasseBar) As Double
        ' Personalizzato and values outside the enum return 0. DatiBarre uses its own stored
        ' value for Personalizzato.
        Select Case pcla
            Case ClasseBar.FeB22k : Return 2150
            Case ClasseBar.FeB32k : Return 3150
            Case ClasseBar.FeB38k : Return 3750
            Case ClasseBar.FeB44k : Return 4300
            Case Else : Return 0
        End Select
    End Function
    ''' <summary>
    ''' Tensione caratteristica di rottura [kg/cm^2]
    ''' </summary>
    ''' <param name="pcla">Classe cls</param>
    ''' <returns>Tensione caratteristica di rottura: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function BarFtk(ByVal pcla As ClasseBar) As Double
        ' Personalizzato and values outside the enum return 0.
        Select Case pcla
            Case ClasseBar.FeB22k : Return 3350
            Case ClasseBar.FeB32k : Return 4900
            Case ClasseBar.FeB38k : Return 4500
            Case ClasseBar.FeB44k : Return 5400
            Case Else : Return 0
        End Select
    End Function
    ''' <summary>
    ''' deformazione ultima in trazione
    ''' </summary>
    ''' <value></value>
    ''' <returns>Epsu: valore unitario non millesimato</returns>
    ''' <remarks></remarks>
    ReadOnly Property BarEpsu() As Double
        Get
            Return 10
        End Get
    End Property
    ''' <summary>
    ''' resistenza a trazione del congl./acciaio [kg/cm^2]
    ''' </summary>
    ''' <param name="Rck">Resistenza caratteristica cilindrica del cls [kg/cm^2]</param>
    ''' <param name="gammac"></param>
    ''' <param name="pcla">Classe cls</param>
    ''' <returns>resistenza a trazione,, fbd: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function BarFbd(ByVal Rck As Double, ByVal gammac As Double, ByVal pcla As ClasseBar) As Double
        Select Case pcla
            Case ClasseBar.FeB22k, ClasseBar.FeB32k
                ' fbd = 10 * (0.32 / gammac) * sqrt(Rck / 10). Example: Rck 300 and gammac 1.6
                ' give 10 * 0.2 * 5.477 = about 10.95 kg/cm^2. There is no guard here, so a
                ' negative Rck yields NaN.
                Return 10D * (0.32D / gammac) * Math.Sqrt(Rck * 0.1D)
            Case ClasseBar.FeB38k, ClasseBar.FeB44k
                Return 2.25 * ClsFct05(Rck) / gammac
            Case Else : Return 0
        End Select
    End Function
    ''' <summary>
    ''' resistenza a trazione del congl./acciaio [kg/cm^2]
    ''' </summary>
    ''' <param name="pclac">Classe cls</param>
    ''' <param name="gammac"></param>
    ''' <param name="pclas">Classe acciaio per cemento armato</param>
    ''' <returns>resistenza a trazione,, fbd: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function BarFbd(ByVal pclac As ClasseCLS, ByVal gammac As Double, ByVal pclas As ClasseBar) As Double
        Dim Rck As Double = ClsRck(pclac)
        Return BarFbd(Rck, gammac, pclas)
    End Function
#End Region
#Region "Acciaio per Precompresso"
    ''' <summary>
    ''' Classi di armatura da precompressione
    ''' <para>Personalizzato: qualsiasi valore</para>
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Enum ClassePre
        ''' <summary>
        ''' Written to XML as integers under "cla"; member order must not change.
        ''' </summary>
        Personalizzato
        Fili
        Trefoli
        Barre
    End Enum
    ''' <summary>
    ''' Nome armatura da precompressione
    ''' </summary>
    ''' <param name="pcla"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PreNome(ByVal pcla As ClassePre) As String
        ' Values outside the enum return an empty name.
        Select Case pcla
            Case ClassePre.Fili : Return "Fili"
            Case ClassePre.Trefoli : Return "Trefoli"
            Case ClassePre.Barre : Return "Barre"
            Case ClassePre.Personalizzato : Return "Personalizzato"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>
    ''' Coefficiente parziale di sicurezza per le caratteristiche di resistenza dei materiali (Pre)
    ''' </summary>
    ''' <value></value>
    ''' <returns>1.15</returns>
    ''' <remarks></remarks>
    ReadOnly Property PreGammas() As Double
        Get
            Return 1.15
        End Get
    End Property
    ''' <summary>
    ''' Coefficiente della tensione caratteristica di rottura (Pre)
    ''' </summary>
    ''' <value></value>
    ''' <returns>0.9</returns>
    ''' <remarks></remarks>
    ReadOnly Property PreCoeFptk() As Double
        Get
            Return 0.9
        End Get
    End Property
    ''' <summary>
    ''' Modulo di Elasticita' Longitudinale (Pre) [kg/cm^2]
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property PreE() As Double
        Get
            Return 2000000
        End Get
    End Property
    ''' <summary>
    ''' Deformazione ultima (Pre)
    ''' </summary>
    ''' <value></value>
    ''' <returns>Epsu: valore unitario non millesimato</returns>
    ''' <remarks></remarks>
    ReadOnly Property PreEpsu() As Double
        Get
            Return 10
        End Get
    End Property
#End Region
#Region "Calcestruzzo Armato"
    ''' <summary>
    ''' Dati essenziali per definire il Calcestruzzo
    ''' </summary>
    ''' <remarks></remarks>
    Public NotInheritable Class DatiCls
        Implements ISezVerMomNorClsTA, ISezVerMomNorClsSLU, IXmlConvertibile, System.ICloneable
        ''' <summary>
        ''' Each getter that depends on Classe returns the stored field only for Personalizzato
        ''' and the tabulated value otherwise. Setters always write the stored field, so a value
        ''' set while a standard class is selected is kept but not seen until Classe goes back
        ''' to Personalizzato. The defaults describe a custom concrete with Rck 300, gammac 1.6,
        ''' alfacc 0.85 and strains of 2 and 3.5 per mille.
        ''' </summary>
        Private m_cla As ClasseCLS = ClasseCLS.Personalizzato
        Private m_no As String = "Rck 30"
        Private m_Rck As Double = 300
        Private m_gc As Double = 1.6
        Private m_acc As Double = 0.85
        Private m_ec As Double = 2
        Private m_ecu As Double = 3.5
        ''' <summary>
        ''' PesoVol never depends on the class. The default of 0.0025 kg/cm^3 equals 2500
        ''' kg/m^3.
        ''' </summary>
        Private m_pv As Double = 0.0025
        ''' <summary>
        ''' Classe
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Classe() As ClasseCLS
            Get
                Return m_cla
            End Get
            Set(ByVal value As ClasseCLS)
                m_cla = value
            End Set
        End Property
        ''' <summary>
        ''' Nome
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Nome() As String
            Get
                Select Case m_cla
                    Case ClasseCLS.Personalizzato : Return m_no
                    Case Else : Return ClsNome(m_cla)
                End Select
            End Get
            Set(ByVal value As String)
                m_no = value
            End Set
        End Property
        ''' <summary>
        ''' Resistenza cilindrica Rck
        ''' </summary>
        ''' <value></value>
        ''' <returns>Resistenza cilindrica Rck: [kg/cm^2]</returns>
        ''' <remarks></remarks>
        Public Property Rck() As Double
            Get
                Select Case m_cla
                    Case ClasseCLS.Personalizzato : Return m_Rck
                    Case Else : Return ClsRck(m_cla)
                End Select
            End Get
            Set(ByVal value As Double)
                m_Rck = value
            End Set
        End Property
        ''' <summary>
        ''' Tensione Ammissibile
        ''' </summary>
        ''' <returns>tauc: [kg/cm^2]</returns>
        ''' <remarks></remarks>
        Public Function TensAmm() As Double
            ' TensAmm, E and Fck resolve Rck exactly as the Rck property does, so all three
            ' always agree with it.
            Select Case m_cla
                Case ClasseCLS.Personalizzato : Return ClsTensAmm(m_Rck)
                Case Else : Return ClsTensAmm(m_cla)
            End Select
        End Function
        ''' <summary>
        ''' Modulo di Elasticita' Longitudinale, cls, [kg/cm^2]
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function E() As Double
            Select Case m_cla
                Case ClasseCLS.Personalizzato : Return ClsE(m_Rck)
                Case Else : Return ClsE(m_cla)
            End Select
        End Function
        ''' <summary>
        ''' resistenza cilindrica fck: [kg/cm^2]
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Fck() As Double
            Select Case m_cla
                Case ClasseCLS.Personalizzato : Return ClsFck(m_Rck)
                Case Else : Return ClsFck(m_cla)
            End Select
        End Function
        ''' <summary>
        ''' Coefficiente di sicurezza parziale
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Gammac() As Double
            Get
                Select Case m_cla
                    Case ClasseCLS.Personalizzato : Return m_gc
                    Case Else : Return ClsGammac
                End Select
            End Get
            Set(ByVal value As Double)
                m_gc = value
            End Set
        End Property
        ''' <summary>
        ''' Coefficiente riduttivo della resistenza viscosa a compress. monoassiale nei confronti della resistenza monoassiale da prove su provini cilindrici
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Alfacc() As Double
            Get
                Select Case m_cla
                    Case ClasseCLS.Personalizzato : Return m_acc
                    Case Else : Return ClsAlfacc
                End Select
            End Get
            Set(ByVal value As Double)
                m_acc = value
            End Set
        End Property
        ''' <summary>
        ''' resistenza cilindrica fcd: [kg/cm^2]
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Fcd() As Double
            ' Goes through the properties, so a standard class uses 0.85 and 1.6 whatever
            ' values are stored. Example: Rck 300 gives 0.85 * 249 / 1.6 = about 132.3
            ' kg/cm^2.
            Return Alfacc * Fck() / Gammac
        End Function
        ''' <summary>
        ''' Deformazione unitaria per tensione nel cls pari a 0.85 * fcd
        ''' </summary>
        ''' <value></value>
        ''' <returns>Epsc: valore unitario non millesimato</returns>
        ''' <remarks></remarks>
        Public Property Epsc() As Double
            Get
                Select Case m_cla
                    Case ClasseCLS.Personalizzato : Return m_ec
                    Case Else : Return ClsEpsc
                End Select
            End Get
            Set(ByVal value As Double)
                m_ec = value
            End Set
        End Property
        ''' <summary>
        ''' Deformazione ultima
        ''' </summary>
        ''' <value></value>
        ''' <returns>Epscu: valore unitario non millesimato</returns>
        ''' <remarks></remarks>
        Public Property Epscu() As Double
            Get
                Select Case m_cla
                    Case ClasseCLS.Personalizzato : Return m_ecu
                    Case Else : Return ClsEpscu
                End Select
            End Get
            Set(ByVal value As Double)
                m_ecu = value
            End Set
        End Property
        ''' <summary>
        ''' Peso per unità di volume
        ''' </summary>
        ''' <value></value>
        ''' <returns>peso per unita' di volume: [kg/cm^3]</returns>
        ''' <remarks></remarks>
        Public Property PesoVol() As Double
            Get
                Return m_pv
            End Get
            Set(ByVal value As Double)
                m_pv = value
            End Set
        End Property
#Region "ISezMateriale"
        ''' <summary>
        ''' ISezMateriale reaches the class through the interfaces listed above. These members
        ''' are Private, so they are reachable only through an interface reference, and they
        ''' return the same class-resolved values as the public properties.
        ''' </summary>
        Private ReadOnly Property ISezMateriale_Nome() As String Implements ISezMateriale.Nome
            Get
                Return Nome()
            End Get
        End Property
        Private ReadOnly Property ISezMateriale_ModEl() As Double Implements ISezMateriale.ModEl
            Get
                Return E()
            End Get
        End Property
        Private ReadOnly Property ISezMateriale_PesoVol() As Double Implements ISezMateriale.PesoVol
            Get
                Return PesoVol()
            End Get
        End Property
#End Region
#Region "ISezVerMomNorClsTA"
        ''' <summary>
        ''' Hands out the allowable stress and E of the same resolved Rck. Example: a standard
        ''' Rck 300 class gives 97.5 and about 312,200 kg/cm^2.
        ''' </summary>
        Private Sub DatiVerMomNorTA(ByRef ta As Double, ByRef modEl As Double) Implements ISezVerMomNorClsTA.DatiVerMomNorTA
            ta = TensAmm()
            modEl = E()
        End Sub
#End Region
#Region "ISezVerMomNorClsSLU"
        Private Sub DatiVerMomNorSLU(ByRef eps0 As Double, ByRef eps1 As Double, ByRef sig0 As Double, ByRef espn As Double, ByRef modEl As Double) Implements _
            ISezVerMomNorClsSLU.DatiVerMomNorSLU
            ' Epsc and Epscu are kept in per mille and are scaled to plain strain only here: 2
            ' becomes 0.002 and 3.5 becomes 0.0035.
            eps0 = 0.001 * Epsc 'Epsc
            eps1 = 0.001 * Epscu 'Epscu
            sig0 = Fcd() 'Fcd()
            ' The exponent is the module constant for every class, including Personalizzato,
            ' and it is not stored or written to XML.
            espn = ClsEspn 'Espn
            modEl = E() 'ModEl()
        End Sub
#End Region
#Region "Clone"
        ''' <summary></summary>
        ''' <remarks></remarks>
        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Me.Clone
        End Function
        ''' <summary></summary>
        ''' <remarks></remarks>
        Public Function Clone() As DatiCls
            ' Every field is a value type or a String, and Strings are immutable, so the
            ' shallow copy shares nothing that can change through the other object.
            Return DirectCast(Me.MemberwiseClone, DatiCls)
        End Function
#End Region
#Region "Equals"
        ''' <summary></summary>
        ''' <remarks></remarks>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Equals compares the raw stored fields, including those hidden behind a standard
            ' class. Two objects that report identical values through their properties can
            ' therefore compare unequal, and an object changes equality when a hidden field is
            ' set.
            If obj Is Nothing Then Return False
            If (Not TypeOf obj Is DatiCls) Then Return False
            Dim other As DatiCls = DirectCast(obj, DatiCls)
            If Me.m_cla <> other.m_cla Then Return False
            If Me.m_no <> other.m_no Then Return False
            If Me.m_Rck <> other.m_Rck Then Return False
            If Me.m_gc <> other.m_gc Then Return False
            If Me.m_acc <> other.m_acc Then Return False
            If Me.m_ec <> other.m_ec Then Return False
            If Me.m_ecu <> other.m_ecu Then Return False
            If Me.m_pv <> other.m_pv Then Return False
            Return True
        End Function
        ''' <summary></summary>
        ''' <remarks></remarks>
        Public Shared Operator =(ByVal a As DatiCls, ByVal b As DatiCls) As Boolean
            ' Nothing on the left equals only Nothing. With Nothing on the right, Equals returns
            ' False.
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator
        ''' <summary></summary>
        ''' <remarks></remarks>
        Public Shared Operator <>(ByVal a As DatiCls, ByVal b As DatiCls) As Boolean
            Return Not (a = b)
        End Operator
#End Region
#Region "IXmlConvertibile"
        ''' <summary>
        ''' Writes one empty element in which every attribute, including versione, is in ns_uri.
        ''' Enums are written as their integer values. Doubles go through XmlConvert, which does
        ''' not depend on the current culture. The stored fields are written, not the
        ''' class-resolved values, so a standard class keeps its hidden custom values across a
        ''' save and load.
        ''' </summary>
        Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("NorDM16gen96_DatiCls", ns_uri)
            ' versione must stay the first attribute written, because ConvertiDaXml reads it
            ' with MoveToFirstAttribute and rejects the element otherwise.
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("cla", ns_uri, XmlConvert.ToString(CInt(m_cla)))
            wrt.WriteAttributeString("no", ns_uri, m_no)
            wrt.WriteAttributeString("rck", ns_uri, XmlConvert.ToString(m_Rck))
            wrt.WriteAttributeString("gc", ns_uri, XmlConvert.ToString(m_gc))
            wrt.WriteAttributeString("acc", ns_uri, XmlConvert.ToString(m_acc))
            wrt.WriteAttributeString("ec", ns_uri, XmlConvert.ToString(m_ec))
            wrt.WriteAttributeString("ecu", ns_uri, XmlConvert.ToString(m_ecu))
            wrt.WriteAttributeString("pv", ns_uri, XmlConvert.ToString(m_pv))
            wrt.WriteEndElement()
        End Sub
        Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            ' The reader must be positioned on the element node itself, not on one of its
            ' attributes or on a node before it.
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "NorDM16gen96_DatiCls" Then
                Throw New ErrXmlConvNomeElementoException("NorDM16gen96_DatiCls", rdr.LocalName)
            End If
            ' Only the first attribute is tested for versione, so the element is rejected if
            ' versione appears in any later position. An element with no attributes also ends
            ' here, because MoveToFirstAttribute returns False.
            If rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione" Then
                If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("NorDM16gen96_DatiCls", rdr.Value)
            Else
                Throw New ErrXmlConvAttributoMancanteException("NorDM16gen96_DatiCls", "versione")
            End If
            ' The loop starts on the versione attribute, which matches no case and is passed
            ' over. Attributes are matched by local name only, so their namespace is not
            ' checked. Unknown names are ignored. A missing attribute leaves the current field
            ' value in place, so loading into an object that already holds data can mix old
            ' and new values. Malformed numbers make XmlConvert throw part way through, after
            ' the earlier attributes have already been assigned.
            Do
                Select Case rdr.LocalName
                    ' CType does not range-check: any integer becomes a ClasseCLS. An unknown
                    ' value makes the class-based getters fall to their Case Else branches,
                    ' which give an empty name and Rck 0.
                    Case "cla" : m_cla = CType(XmlConvert.ToInt32(rdr.Value), ClasseCLS)
                    Case "no" : m_no = rdr.Value
                    Case "rck" : m_Rck = XmlConvert.ToDouble(rdr.Value)
                    Case "gc" : m_gc = XmlConvert.ToDouble(rdr.Value)
                    Case "acc" : m_acc = XmlConvert.ToDouble(rdr.Value)
                    Case "ec" : m_ec = XmlConvert.ToDouble(rdr.Value)
                    Case "ecu" : m_ecu = XmlConvert.ToDouble(rdr.Value)
                    Case "pv" : m_pv = XmlConvert.ToDouble(rdr.Value)
                End Select
            Loop While rdr.MoveToNextAttribute()
            ' Skip from an attribute moves past the whole element, leaving the reader on the
            ' following node for the caller.
            rdr.Skip()
        End Sub
        ''' <summary>
        ''' Builds the qualified element name for callers that look it up by prefix. An empty or
        ''' Nothing prefix gives the bare name, and "p" gives "p:NorDM16gen96_DatiCls".
        ''' </summary>
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then Return "NorDM16gen96_DatiCls"
            Return ns_prefix & ":" & "NorDM16gen96_DatiCls"
        End Function
#End Region
    End Class
#End Region
#Region "Armature"
    ''' <summary>
    ''' Dati essenziali per definire l'armatura longitudinale
    ''' </summary>
    ''' <remarks></remarks>
    Public NotInheritable Class DatiBarre
        Implements ISezVerMomNorBarreTA, ISezVerMomNorBarreSLU, IXmlConvertibile, System.ICloneable
        ''' <summary>
        ''' Follows the same rule as DatiCls: Nome, E, TensAmm, CoefOmog, Gammas, Fyk, Ftk and
        ''' Epsu return the stored field only for Personalizzato. The defaults repeat the FeB
        ''' 44k table values. PesoVol is class-independent: 0.00785 kg/cm^3 is 7850 kg/m^3.
        ''' </summary>
        Private m_cla As ClasseBar = ClasseBar.Personalizzato
        Private m_no As String = "FeB 44k"
        Private m_gs As Double = 1.15
        Private m_ta As Double = 2550
        Private m_n As Double = 15
        Private m_E As Double = 2060000
        Private m_fyk As Double = 4300
        Private m_ftk As Double = 5400
        Private m_eu As Double = 10
        Private m_pv As Double = 0.00785
        ''' <summary>
        ''' Classe
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Classe() As ClasseBar
            Get
                Return m_cla
            End Get
            Set(ByVal value As ClasseBar)
                m_cla = value
            End Set
        End Property
        ''' <summary>
        ''' Nome
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Nome() As String
            Get
                Select Case m_cla
                    Case ClasseBar.Personalizzato : Return m_no
                    Case Else : Return BarNome(m_cla)
                End Select
            End Get
            Set(ByVal value As String)
                m_no = value
            End Set
        End Property
        ''' <summary>
        ''' Modulo di Elasticita' Longitudinale, [kg/cm^2]
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property E() As Double
            Get
                Select Case m_cla
                    Case ClasseBar.Personalizzato : Return m_E
                    Case Else : Return BarE
                End Select
            End Get
            Set(ByVal value As Double)
                m_E = value
            End Set
        End Property
        ''' <summary>
        ''' Tensione ammissibile per flessione ed azione assiale: [kg/cm^2]
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TensAmm() As Double
            Get
                Select Case m_cla
                    Case ClasseBar.Personalizzato : Return m_ta
                    Case Else : Return BarTensAmm(m_cla)
                End Select
            End Get
            Set(ByVal value As Double)
                m_ta = value
            End Set
        End Property
        ''' <summary>
        ''' Coefficiente di omogeneizzazione
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CoefOmog() As Double
            Get
                Select Case m_cla
                    Case ClasseBar.Personalizzato : Return m_n
                    Case Else : Return BarCoefOmog
                End Select
            End Get
            Set(ByVal value As Double)
                m_n = value
            End Set
        End Property
        ''' <summary>
        ''' coefficiente di sicurezza parziale
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Gammas() As Double
            Get
                Select Case m_cla
                    Case ClasseBar.Personalizzato : Return m_gs
                    Case Else : Return BarGammas
                End Select
            End Get
            Set(ByVal value As Double)
                m_gs = value
            End Set
        End Property
        ''' <summary>
        ''' Tensione caratteristica di snervamento: [kg/cm^2]
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Fyk() As Double
            Get
                Select Case m_cla
                    Case ClasseBar.Personalizzato : Return m_fyk
                    Case Else : Return BarFyk(m_cla)
                End Select
            End Get
            Set(ByVal value As Double)
                m_fyk = value
            End Set
        End Property
        ''' <summary>
        ''' Tensione caratteristica di rottura: [kg/cm^2]
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Ftk() As Double
            Get
                Select Case m_cla
                    Case ClasseBar.Personalizzato : Return m_ftk
                    Case Else : Return BarFtk(m_cla)
                End Select
            End Get
            Set(ByVal value As Double)
                m_ftk = value
            End Set
        End Property
        ''' <summary>
        ''' Tensione di Snervamento di calcolo: [kg/cm^2]
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Fyd() As Double
            ' Reads the properties, so the class-resolved values are used. Example: fyk 4300
            ' and gammas 1.15 give 3739 kg/cm^2.
            Return Fyk / Gammas
        End Function
        ''' <summary>
        ''' Tensione di Rottura di calcolo: [kg/cm^2]
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Ftd() As Double
            ' Example: ftk 5400 and gammas 1.15 give about 4696 kg/cm^2.
            Return Ftk / Gammas
        End Function
        ''' <summary>
        ''' Deformazione ultima
        ''' </summary>
        ''' <value></value>
        ''' <returns>Epsu: valore unitario non millesimato</returns>
        ''' <remarks></remarks>
        Public Property Epsu() As Double
            Get
                Select Case m_cla
                    Case ClasseBar.Personalizzato : Return m_eu
                    Case Else : Return BarEpsu
                End Select
            End Get
            Set(ByVal value As Double)
                m_eu = value
            End Set
        End Property
        ''' <summary>
        ''' Peso per unità di volume
        ''' </summary>
        ''' <value></value>
        ''' <returns>peso per unita' di volume: [kg/cm^3]</returns>
        ''' <remarks></remarks>
        Public Property PesoVol() As Double
            Get
                Return m_pv
            End Get
            Set(ByVal value As Double)
                m_pv = value
            End Set
        End Property
#Region "ISezMateriale"
        Private ReadOnly Property ISezMateriale_Nome() As String Implements ISezMateriale.Nome
            Get
                Return Nome()
            End Get
        End Property
        Private ReadOnly Property ISezMateriale_ModEl() As Double Implements ISezMateriale.ModEl
            Get
                Return E()
            End Get
        End Property
        Private ReadOnly Property ISezMateriale_PesoVol() As Double Implements ISezMateriale.PesoVol
            Get
                Return PesoVol()
            End Get
        End Property
#End Region
#Region "ISezVerMomNorBarreTA"
        Private Sub DatiVerMomNorTA(ByRef ta As Double, ByRef modEl As Double, ByRef _n As Double) Implements ISezVerMomNorBarreTA.DatiVerMomNorTA
            ta = TensAmm()
            modEl = E()
            _n = CoefOmog()
        End Sub
#End Region
#Region "ISezVerMomNorBarreSLU"
        Private Sub DatiVerMomNorSLU(ByRef eps0 As Double, ByRef sig0 As Double, ByRef eps1 As Double, ByRef sig1 As Double, ByRef modEl As Double) Implements _
            ISezVerMomNorBarreSLU.DatiVerMomNorSLU
            ' sig0 must be assigned before eps0, because eps0 is derived from the ByRef value
            ' just set. Example with the defaults: sig0 = 4300 / 1.15 = 3739 and eps0 = 3739 /
            ' 2,060,000 = 0.001815.
            sig0 = Fyd()
            eps0 = sig0 / E
            sig1 = Ftd()
            eps1 = 0.001 * Epsu
            modEl = E
        End Sub
#End Region
#Region "Clone"
        ''' <summary></summary>
        ''' <remarks></remarks>
        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Me.Clone
        End Function
        ''' <summary></summary>
        ''' <remarks></remarks>
        Public Function Clone() As DatiBarre
            Return DirectCast(Me.MemberwiseClone, DatiBarre)
        End Function
#End Region
#Region "Equals"
        ''' <summary></summary>
        ''' <remarks></remarks>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Compares the raw stored fields, like DatiCls.Equals, so hidden custom values
            ' take part in the result.
            If obj Is Nothing Then Return False
            If (Not TypeOf obj Is DatiBarre) Then Return False
            Dim other As DatiBarre = DirectCast(obj, DatiBarre)
            If Me.m_cla <> other.m_cla Then Return False
            If Me.m_no <> other.m_no Then Return False
            If Me.m_E <> other.m_E Then Return False
            If Me.m_ta <> other.m_ta Then Return False
            If Me.m_n <> other.m_n Then Return False
            If Me.m_fyk <> other.m_fyk Then Return False
            If Me.m_ftk <> other.m_ftk Then Return False
            If Me.m_gs <> other.m_gs Then Return False
            If Me.m_eu <> other.m_eu Then Return False
            If Me.m_pv <> other.m_pv Then Return False
            Return True
        End Function
        ''' <summary></summary>
        ''' <remarks></remarks>
        Public Shared Operator =(ByVal a As DatiBarre, ByVal b As DatiBarre) As Boolean
            ' As in DatiCls, Nothing equals only Nothing.
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator
        ''' <summary></summary>
        ''' <remarks></remarks>
        Public Shared Operator <>(ByVal a As DatiBarre, ByVal b As DatiBarre) As Boolean
            Return Not (a = b)
        End Operator
#End Region
#Region "IXmlConvertibile"
        ''' <summary>
        ''' Same layout as DatiCls.ConvertiInXml, with versione first and the stored fields
        ''' written rather than the resolved ones.
        ''' </summary>
        Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("NorDM16gen96_DatiBarre", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("cla", ns_uri, XmlConvert.ToString(CInt(m_cla)))
            wrt.WriteAttributeString("no", ns_uri, m_no)
            wrt.WriteAttributeString("e", ns_uri, XmlConvert.ToString(m_E))
            wrt.WriteAttributeString("ta", ns_uri, XmlConvert.ToString(m_ta))
            wrt.WriteAttributeString("n", ns_uri, XmlConvert.ToString(m_n))
            wrt.WriteAttributeString("fyk", ns_uri, XmlConvert.ToString(m_fyk))
            wrt.WriteAttributeString("ftk", ns_uri, XmlConvert.ToString(m_ftk))
            wrt.WriteAttributeString("gs", ns_uri, XmlConvert.ToString(m_gs))
            wrt.WriteAttributeString("eu", ns_uri, XmlConvert.ToString(m_eu))
            wrt.WriteAttributeString("pv", ns_uri, XmlConvert.ToString(m_pv))
            wrt.WriteEndElement()
        End Sub
        Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "NorDM16gen96_DatiBarre" Then
                Throw New ErrXmlConvNomeElementoException("NorDM16gen96_DatiBarre", rdr.LocalName)
            End If
            ' versione must be the first attribute, and an element without attributes is
            ' rejected, as in DatiCls.
            If rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione" Then
                If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("NorDM16gen96_DatiBarre", rdr.Value)
            Else
                Throw New ErrXmlConvAttributoMancanteException("NorDM16gen96_DatiBarre", "versione")
            End If
            ' Matched by local name only. Unknown names are skipped, and absent names leave
            ' the existing field values in place.
            Do
                Select Case rdr.LocalName
                    ' Any integer is accepted as a ClasseBar. Values outside the enum give an
                    ' empty name and zero tabulated strengths.
                    Case "cla" : m_cla = CType(XmlConvert.ToInt32(rdr.Value), ClasseBar)
                    Case "no" : m_no = rdr.Value
                    Case "e" : m_E = XmlConvert.ToDouble(rdr.Value)
                    Case "ta" : m_ta = XmlConvert.ToDouble(rdr.Value)
                    Case "n" : m_n = XmlConvert.ToDouble(rdr.Value)
                    Case "fyk" : m_fyk = XmlConvert.ToDouble(rdr.Value)
                    Case "ftk" : m_ftk = XmlConvert.ToDouble(rdr.Value)
                    Case "gs" : m_gs = XmlConvert.ToDouble(rdr.Value)
                    Case "eu" : m_eu = XmlConvert.ToDouble(rdr.Value)
                    Case "pv" : m_pv = XmlConvert.ToDouble(rdr.Value)
                End Select
            Loop While rdr.MoveToNextAttribute()
            ' Leaves the reader past the whole element.
            rdr.Skip()
        End Sub
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then Return "NorDM16gen96_DatiBarre"
            Return ns_prefix & ":" & "NorDM16gen96_DatiBarre"
        End Function
#End Region
    End Class
    ''' <summary>
    ''' Ramo della curva caratteristica Sigma - Epsilon
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Enum RamoCsdPre
        ''' <summary>
        ''' Written to XML as integers under "tsr"; member order must not change.
        ''' </summary>
        InclinatoLimitato
        OrizzontaleIllimitato
    End Enum
    ''' <summary>
    ''' Dati essenziali per definire l'armatura Pre
    ''' </summary>
    ''' <remarks></remarks>
    Public NotInheritable Class DatiCavi
        Implements ISezVerMomNorPreTA, ISezVerMomNorPreSLU, IXmlConvertibile, System.ICloneable
        ''' <summary>
        ''' Only Nome, E, CoeFptk, Gammas and Epsu follow Classe. TensAmm, CoefOmog, Fptk,
        ''' TipoRamoCsd and PesoVol always return the stored fields, for standard classes too. A
        ''' standard class therefore still reads its strength fptk from this object.
        ''' </summary>
        Private m_cla As ClassePre = ClassePre.Personalizzato
        Private m_no As String = "Trefoli"
        Private m_E As Double = 2000000
        Private m_ta As Double = 12000
        Private m_n As Double = 6
        Private m_gs As Double = 1.15
        Private m_fptk As Double = 18600
        Private m_cfp As Double = 0.9
        Private m_eu As Double = 10
        Private m_tsr As RamoCsdPre = RamoCsdPre.InclinatoLimitato
        Private m_pv As Double = 0.00785
        ''' <summary>
        ''' Classe
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Classe() As ClassePre
            Get
                Return m_cla
            End Get
            Set(ByVal value As ClassePre)
                m_cla = value
            End Set
        End Property
        ''' <summary>
        ''' Nome
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Nome() As String
            Get
                Select Case m_cla
                    Case ClassePre.Personalizzato : Return m_no
                    Case Else : Return PreNome(m_cla)
                End Select
            End Get
            Set(ByVal value As String)
                m_no = value
            End Set
        End Property
        ''' <summary>
        ''' Modulo di Elasticita' Longitudinale, [kg/cm^2]
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property E() As Double
            Get
                Select Case m_cla
                    Case ClassePre.Personalizzato : Return m_E
                    Case Else : Return PreE
                End Select
            End Get
            Set(ByVal value As Double)
                m_E = value
            End Set
        End Property
        ''' <summary>
        ''' Tensione ammissibile per flessione ed azione assiale: [kg/cm^2]
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TensAmm() As Double
            Get
                Return m_ta
            End Get
            Set(ByVal value As Double)
                m_ta = value
            End Set
        End Property
        ''' <summary>
        ''' Coefficiente di omogeneizzazione
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CoefOmog() As Double
            Get
                Return m_n
            End Get
            Set(ByVal value As Double)
                m_n = value
            End Set
        End Property
        ''' <summary>
        ''' Tensione caratteristica di rottura del materiale Pre: [kg/cm^2]
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Fptk() As Double
            Get
                Return m_fptk
            End Get
            Set(ByVal value As Double)
                m_fptk = value
            End Set
        End Property
        ''' <summary>
        ''' Coefficiente parziale di sicurezza del Pre
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CoeFptk() As Double
            Get
                Select Case m_cla
                    Case ClassePre.Personalizzato : Return m_cfp
                    Case Else : Return PreCoeFptk
                End Select
            End Get
            Set(ByVal value As Double)
                m_cfp = value
            End Set
        End Property
        ''' <summary>
        ''' Coefficiente parziale di sicurezza per le caratteristiche di resistenza dei materiali
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Gammas() As Double
            Get
                Select Case m_cla
                    Case ClassePre.Personalizzato : Return m_gs
                    Case Else : Return PreGammas
                End Select
            End Get
            Set(ByVal value As Double)
                m_gs = value
            End Set
        End Property
        ''' <summary>
        ''' Deformazione ultima
        ''' </summary>
        ''' <value></value>
        ''' <returns>Epsu: valore unitario non millesimato</returns>
        ''' <remarks></remarks>
        Public Property Epsu() As Double
            Get
                Select Case m_cla
                    Case ClassePre.Personalizzato : Return m_eu
                    Case Else : Return PreEpsu
                End Select
            End Get
            Set(ByVal value As Double)
                m_eu = value
            End Set
        End Property
        ''' <summary>
        ''' Ramo della curva caratteristica Sigma - Epsilon
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TipoRamoCsd() As RamoCsdPre
            Get
                Return m_tsr
            End Get
            Set(ByVal value As RamoCsdPre)
                m_tsr = value
            End Set
        End Property
        ''' <summary>
        ''' Peso per unità di volume
        ''' </summary>
        ''' <value></value>
        ''' <returns>peso per unita' di volume: [kg/cm^3]</returns>
        ''' <remarks></remarks>
        Public Property PesoVol() As Double
            Get
                Return m_pv
            End Get
            Set(ByVal value As Double)
                m_pv = value
            End Set
        End Property
#Region "ISezMateriale"
        Private ReadOnly Property ISezMateriale_Nome() As String Implements ISezMateriale.Nome
            Get
                Return Nome()
            End Get
        End Property
        Private ReadOnly Property ISezMateriale_ModEl() As Double Implements ISezMateriale.ModEl
            Get
                Return E()
            End Get
        End Property
        Private ReadOnly Property ISezMateriale_PesoVol() As Double Implements ISezMateriale.PesoVol
            Get
                Return PesoVol()
            End Get
        End Property
#End Region
#Region "ISezVerMomNorPreTA"
        Private Sub DatiVerMomNorTA(ByRef ta As Double, ByRef modEl As Double, ByRef _n As Double) Implements ISezVerMomNorPreTA.DatiVerMomNorTA
            ta = TensAmm()
            modEl = E()
            _n = CoefOmog()
        End Sub
#End Region
#Region "ISezVerMomNorPreSLU"
        Private Sub DatiVerMomNorSLU(ByRef eps0 As Double, ByRef sig0 As Double, ByRef eps1 As Double, ByRef sig1 As Double, ByRef modEl As Double) Implements _
            ISezVerMomNorPreSLU.DatiVerMomNorSLU
            ' sig0 = CoeFptk * fptk / gammas, and it must be assigned first because eps0, and
            ' sig1 on the flat branch, read it. Example with the defaults: 0.9 * 18600 / 1.15
            ' = about 14,557 kg/cm^2, so eps0 = 14,557 / 2,000,000 = 0.00728.
            sig0 = CoeFptk() * Fptk() / Gammas()
            eps0 = sig0 / E()
            ' OrizzontaleIllimitato keeps the stress flat at sig0. InclinatoLimitato, and any
            ' value outside the enum, rise to fptk / gammas, which is about 16,174 kg/cm^2
            ' with the defaults.
            If TipoRamoCsd() = RamoCsdPre.OrizzontaleIllimitato Then
                sig1 = sig0
            Else
                sig1 = Fptk() / Gammas()
            End If
            eps1 = 0.001 * Epsu()
            modEl = E()
        End Sub
#End Region
#Region "Clone"
        ''' <summary></summary>
        ''' <remarks></remarks>
        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Me.Clone
        End Function
        ''' <summary></summary>
        ''' <remarks></remarks>
        Public Function Clone() As DatiCavi
            Return DirectCast(Me.MemberwiseClone, DatiCavi)
        End Function
#End Region
#Region "Equals"
        ''' <summary></summary>
        ''' <remarks></remarks>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If (Not TypeOf obj Is DatiCavi) Then Return False
            Dim other As DatiCavi = DirectCast(obj, DatiCavi)
            If Me.m_cla <> other.m_cla Then Return False
            If Me.m_no <> other.m_no Then Return False
            If Me.m_E <> other.m_E Then Return False
            If Me.m_ta <> other.m_ta Then Return False
            If Me.m_n <> other.m_n Then Return False
            If Me.m_gs <> other.m_gs Then Return False
            If Me.m_fptk <> other.m_fptk Then Return False
            If Me.m_cfp <> other.m_cfp Then Return False
            If Me.m_eu <> other.m_eu Then Return False
            If Me.m_tsr <> other.m_tsr Then Return False
            If Me.m_pv <> other.m_pv Then Return False
            Return True
        End Function
        ''' <summary></summary>
        ''' <remarks></remarks>
        Public Shared Operator =(ByVal a As DatiCavi, ByVal b As DatiCavi) As Boolean
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator
        ''' <summary></summary>
        ''' <remarks></remarks>
        Public Shared Operator <>(ByVal a As DatiCavi, ByVal b As DatiCavi) As Boolean
            Return Not (a = b)
        End Operator
#End Region
#Region "IXmlConvertibile"
        ''' <summary>
        ''' Same layout as DatiCls.ConvertiInXml. The curve branch is written as its integer
        ''' value under "tsr".
        ''' </summary>
        Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("NorDM16gen96_DatiCavi", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("cla", ns_uri, XmlConvert.ToString(CInt(m_cla)))
            wrt.WriteAttributeString("no", ns_uri, m_no)
            wrt.WriteAttributeString("e", ns_uri, XmlConvert.ToString(m_E))
            wrt.WriteAttributeString("ta", ns_uri, XmlConvert.ToString(m_ta))
            wrt.WriteAttributeString("n", ns_uri, XmlConvert.ToString(m_n))
            wrt.WriteAttributeString("gs", ns_uri, XmlConvert.ToString(m_gs))
            wrt.WriteAttributeString("fptk", ns_uri, XmlConvert.ToString(m_fptk))
            wrt.WriteAttributeString("cfp", ns_uri, XmlConvert.ToString(m_cfp))
            wrt.WriteAttributeString("eu", ns_uri, XmlConvert.ToString(m_eu))
            wrt.WriteAttributeString("tsr", ns_uri, XmlConvert.ToString(CInt(m_tsr)))
            wrt.WriteAttributeString("pv", ns_uri, XmlConvert.ToString(m_pv))
            wrt.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Same reading rules as DatiCls: versione must come first, attributes are matched by
        ''' local name, and missing ones keep the current values.
        ''' </summary>
        Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "NorDM16gen96_DatiCavi" Then
                Throw New ErrXmlConvNomeElementoException("NorDM16gen96_DatiCavi", rdr.LocalName)
            End If
            If rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione" Then
                If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("NorDM16gen96_DatiCavi", rdr.Value)
            Else
                Throw New ErrXmlConvAttributoMancanteException("NorDM16gen96_DatiCavi", "versione")
            End If
            Do
                Select Case rdr.LocalName
                    Case "cla" : m_cla = CType(XmlConvert.ToInt32(rdr.Value), ClassePre)
                    Case "no" : m_no = rdr.Value
                    Case "e" : m_E = XmlConvert.ToDouble(rdr.Value)
                    Case "ta" : m_ta = XmlConvert.ToDouble(rdr.Value)
                    Case "n" : m_n = XmlConvert.ToDouble(rdr.Value)
                    Case "gs" : m_gs = XmlConvert.ToDouble(rdr.Value)
                    Case "fptk" : m_fptk = XmlConvert.ToDouble(rdr.Value)
                    Case "cfp" : m_cfp = XmlConvert.ToDouble(rdr.Value)
                    Case "eu" : m_eu = XmlConvert.ToDouble(rdr.Value)
                    ' Any integer is accepted. Values other than OrizzontaleIllimitato take
                    ' the inclined branch in DatiVerMomNorSLU.
                    Case "tsr" : m_tsr = CType(XmlConvert.ToInt32(rdr.Value), RamoCsdPre)
                    Case "pv" : m_pv = XmlConvert.ToDouble(rdr.Value)
                End Select
            Loop While rdr.MoveToNextAttribute()
            rdr.Skip()
        End Sub
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then Return "NorDM16gen96_DatiCavi"
            Return ns_prefix & ":" & "NorDM16gen96_DatiCavi"
        End Function
#End Region
    End Class
    ''' <summary>
    ''' CLASSI DI ACCIAIO secondo All. alla Circolare 15 Ottobre 1996, n. 252 AA.GG./ STC: Istruzioni per l'applicazione delle "Norme tecniche relative alle costruzioni in zone sismiche" di cui al D.M. 16 gennaio 1996.
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Enum ClasseAcc
        ''' <summary>
        ''' Written to XML as integers under "cla"; member order must not change.
        ''' </summary>
        Personalizzato
        Fe360
        Fe430
        Fe510
    End Enum
    ''' <summary>
    ''' Nome classe Acciaio
    ''' </summary>
    ''' <param name="pcla">Classe Acc</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AccNome(ByVal pcla As ClasseAcc) As String
        Select Case pcla
            Case ClasseAcc.Fe360 : Return "Fe 360"
            Case ClasseAcc.Fe430 : Return "Fe 430"
            Case ClasseAcc.Fe510 : Return "Fe 510"
            Case ClasseAcc.Personalizzato : Return "Personalizzato"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>
    ''' Spessore del profilo
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Enum SpessoreProfiloAcc
        ''' <summary>
        ''' Written to XML as integers under "spes". Standard classes read both this value and
        ''' the class in every strength table.
        ''' </summary>
        Da0a40mm
        Oltre40mm
    End Enum
    ''' <summary>
    ''' Modulo di Elasticita' Longitudinale di acciaio qualsiasi [kg/cm^2]
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property AccE() As Double
        Get
            Return 2060000
        End Get
    End Property
    ''' <summary>
    ''' Modulo di Elasticita' Trasversale [kg/cm^2] di arco qualsiasi
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property AccG() As Double
        Get
            ' Together with AccE, E / (2G) - 1 is about 0.31.
            Return 784000
        End Get
    End Property
    ''' <summary>
    ''' Tensione Massima ammissibile [kg/cm^2]
    ''' </summary>
    ''' <param name="pcla">Classe Acc</param>
    ''' <param name="s">Spessore del profilo</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AccTensAmm(ByVal pcla As ClasseAcc, ByVal s As SpessoreProfiloAcc) As Double
        ' Needs both class and thickness. Personalizzato, or a thickness outside the enum,
        ' returns 0.
        Select Case pcla
            Case ClasseAcc.Fe360
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 1600
                    Case SpessoreProfiloAcc.Oltre40mm : Return 1400
                    Case Else : Return 0
                End Select
            Case ClasseAcc.Fe430
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 1900
                    Case SpessoreProfiloAcc.Oltre40mm : Return 1700
                    Case Else : Return 0
                End Select
            Case ClasseAcc.Fe510
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 2400
                    Case SpessoreProfiloAcc.Oltre40mm : Return 2100
                    Case Else : Return 0
                End Select
            Case Else : Return 0
        End Select
    End Function
    ''' <summary>
    ''' Tensione Tagliante Massima ammissibile [kg/cm^2]
    ''' </summary>
    ''' <param name="pcla">Classe Acc</param>
    ''' <param name="s">Spessore del profilo</param>
    ''' <returns>tau = Tensione Tangenziale</returns>
    ''' <remarks></remarks>
    Public Function AccTauAmm(ByVal pcla As ClasseAcc, ByVal s As SpessoreProfiloAcc) As Double
        ' 0.577 is 1/sqrt(3) rounded. Example: Fe 360 up to 40 mm gives 0.577 * 1600 = about
        ' 923 kg/cm^2. Any case that gives 0 above also gives 0 here.
        Return 0.577 * AccTensAmm(pcla, s)
    End Function
    ''' <summary>
    ''' Coeff di sovrasollecitazione da applicare alle Tensioni Tangentz
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property AccTensAmmCoefII() As Double
        Get
            Return 1.125
        End Get
    End Property
    ''' <summary>
    ''' Condizione di Tensioni Ammissibili
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Enum CondizioneTammAcc
        ''' <summary>
        ''' Written to XML as integers under "cata"; member order must not change.
        ''' </summary>
        CondizioneI
        CondizioneII
    End Enum
    ''' <summary>
    ''' Tipo verifica SLU
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Enum TipoSluAcc
        ''' <summary>
        ''' Written to XML as integers under "slta" and also used as the key of AccGammam.
        ''' </summary>
        Elastico
        CollassoPlastico
    End Enum
    ''' <summary>
    ''' Coeff. di sicurezza parziale
    ''' </summary>
    ''' <param name="ts">tipo verifica SLU</param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property AccGammam(ByVal ts As TipoSluAcc) As Double
        Get
            ' Elastico and any value outside the enum use 1; CollassoPlastico uses 1.12.
            Select Case ts
                Case TipoSluAcc.Elastico : Return 1
                Case TipoSluAcc.CollassoPlastico : Return 1.12
                Case Else : Return 1
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Resistenza di calcolo secondo la formulazione
    ''' </summary>
    ''' <param name="pcla">Classe Acc</param>
    ''' <param name="s">Spessore del profilo</param>
    ''' <returns>resistenza di calcolo: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function AccFd(ByVal pcla As ClasseAcc, ByVal s As SpessoreProfiloAcc) As Double
        ' Up to 40 mm these values equal AccFyMin. Above 40 mm they differ, for example 2100
        ' against 2150 for Fe 360.
        Select Case pcla
            Case ClasseAcc.Fe360
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 2350
                    Case SpessoreProfiloAcc.Oltre40mm : Return 2100
                    Case Else : Return 0
                End Select
            Case ClasseAcc.Fe430
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 2750
                    Case SpessoreProfiloAcc.Oltre40mm : Return 2500
                    Case Else : Return 0
                End Select
            Case ClasseAcc.Fe510
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3550
                    Case SpessoreProfiloAcc.Oltre40mm : Return 3150
                    Case Else : Return 0
                End Select
            Case Else : Return 0
        End Select
    End Function
    ''' <summary>
    ''' Snervamento calcolato
    ''' </summary>
    ''' <param name="pcla">Classe Acc</param>
    ''' <param name="s">Spessore del profilo</param>
    ''' <returns>resistenza di minima: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function AccFyMin(ByVal pcla As ClasseAcc, ByVal s As SpessoreProfiloAcc) As Double
        Select Case pcla
            Case ClasseAcc.Fe360
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 2350
                    Case SpessoreProfiloAcc.Oltre40mm : Return 2150
                    Case Else : Return 0
                End Select
            Case ClasseAcc.Fe430
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 2750
                    Case SpessoreProfiloAcc.Oltre40mm : Return 2450
                    Case Else : Return 0
                End Select
            Case ClasseAcc.Fe510
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3550
                    Case SpessoreProfiloAcc.Oltre40mm : Return 3250
                    Case Else : Return 0
                End Select
            Case Else : Return 0
        End Select
    End Function
    ''' <summary>
    '''Tensione minima a Rottura 
    ''' </summary>
    ''' <param name="pcla">Classe Acc</param>
    ''' <param name="s">Spessore del profilo</param>
    ''' <returns>resistenza di rottura: [kg/cm^2]</returns>
    ''' <remarks></remarks>
    Public Function AccFtMin(ByVal pcla As ClasseAcc, ByVal s As SpessoreProfiloAcc) As Double
        ' Ultimate strength does not depend on thickness here: both bands return the same
        ' value, and only Personalizzato or unknown inputs give 0.
        Select Case pcla
            Case ClasseAcc.Fe360
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3400
                    Case SpessoreProfiloAcc.Oltre40mm : Return 3400
                    Case Else : Return 0
                End Select
            Case ClasseAcc.Fe430
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4100
                    Case SpessoreProfiloAcc.Oltre40mm : Return 4100
                    Case Else : Return 0
                End Select
            Case ClasseAcc.Fe510
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4900
                    Case SpessoreProfiloAcc.Oltre40mm : Return 4900
                    Case Else : Return 0
                End Select
            Case Else : Return 0
        End Select
    End Function
    ''' <summary>
    ''' Dati essenziali per definire l'Acciaio
    ''' </summary>
    ''' <remarks></remarks>
    Public NotInheritable Class DatiAcc
        Implements ISezVerAccTA, ISezVerAccSLU, IXmlConvertibile, System.ICloneable
        ''' <summary>
        ''' Nome, E, TensAmm, TensAmmCoefII, Fd, GammamEl and GammamPl follow Classe. Standard
        ''' classes also read Spessore for TensAmm and Fd. Fd has no setter, so the
        ''' Personalizzato value m_fd changes only through ConvertiDaXml. The defaults equal Fe
        ''' 360 up to 40 mm.
        ''' </summary>
        Private m_cla As ClasseAcc = ClasseAcc.Personalizzato
        Private m_spes As SpessoreProfiloAcc = SpessoreProfiloAcc.Da0a40mm
        Private m_no As String = "Fe 360"
        Private m_E As Double = 2060000
        Private m_ta As Double = 1600
        Private m_cc2 As Double = 1.125
        Private m_cata As CondizioneTammAcc = CondizioneTammAcc.CondizioneI
        Private m_gme As Double = 1
        Private m_gmp As Double = 1.12
        Private m_fd As Double = 2350
        Private m_slta As TipoSluAcc = TipoSluAcc.Elastico
        Private m_pv As Double = 0.00785
        ''' <summary>
        ''' Classe
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Classe() As ClasseAcc
            Get
                Return m_cla
            End Get
            Set(ByVal value As ClasseAcc)
                m_cla = value
            End Set
        End Property
        ''' <summary>
        ''' Spessore
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Spessore() As SpessoreProfiloAcc
            Get
                Return m_spes
            End Get
            Set(ByVal value As SpessoreProfiloAcc)
                m_spes = value
            End Set
        End Property
        ''' <summary>
        ''' Nome
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Nome() As String
            Get
                Select Case m_cla
                    Case ClasseAcc.Personalizzato : Return m_no
                    Case Else : Return AccNome(m_cla)
                End Select
            End Get
            Set(ByVal value As String)
                m_no = value
            End Set
        End Property
        ''' <summary>
        ''' Modulo di Elasticita' Longitudinale, [kg/cm^2]
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property E() As Double
            Get
                Select Case m_cla
                    Case ClasseAcc.Personalizzato : Return m_E
                    Case Else : Return AccE
                End Select
            End Get
            Set(ByVal value As Double)
                m_E = value
            End Set
        End Property
        ''' <summary>
        ''' Tensione Massima ammissibile [kg/cm^2]
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TensAmm() As Double
            Get
                Select Case m_cla
                    Case ClasseAcc.Personalizzato : Return m_ta
                    Case Else : Return AccTensAmm(m_cla, m_spes)
                End Select
            End Get
            Set(ByVal value As Double)
                m_ta = value
            End Set
        End Property
        ''' <summary>
        ''' Moltiplicatore della tensione ammissibile N the Cond. II
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TensAmmCoefII() As Double
            Get
                Select Case m_cla
                    Case ClasseAcc.Personalizzato : Return m_cc2
                    Case Else : Return AccTensAmmCoefII
                End Select
            End Get
            Set(ByVal value As Double)
                m_cc2 = value
            End Set
        End Property
        ''' <summary>
        ''' Condizioni attuali nella Ver. TA
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CondAttTA() As CondizioneTammAcc
            Get
                Return m_cata
            End Get
            Set(ByVal value As CondizioneTammAcc)
                m_cata = value
            End Set
        End Property
        ''' <summary>
        ''' Resistenza di calcolo: [kg/cm^2]
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Fd() As Double
            Select Case m_cla
                Case ClasseAcc.Personalizzato : Return m_fd
                Case Else : Return AccFd(m_cla, m_spes)
            End Select
        End Function
        ''' <summary>
        ''' Coeff. di sicurezza parziale nella Ver. Ela.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property GammamEl() As Double
            Get
                Select Case m_cla
                    Case ClasseAcc.Personalizzato : Return m_gme
                    Case Else : Return AccGammam(TipoSluAcc.Elastico)
                End Select
            End Get
            Set(ByVal value As Double)
                m_gme = value
            End Set
        End Property
        ''' <summary>
        ''' Coeff. di sicurezza parziale nella Ver. Pla.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property GammamPl() As Double
            Get
                Select Case m_cla
                    Case ClasseAcc.Personalizzato : Return m_gmp
                    Case Else : Return AccGammam(TipoSluAcc.CollassoPlastico)
                End Select
            End Get
            Set(ByVal value As Double)
                m_gmp = value
            End Set
        End Property
        ''' <summary>
        ''' Tipo verifica SLU
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property SLAttSlu() As TipoSluAcc
            Get
                Return m_slta
            End Get
            Set(ByVal value As TipoSluAcc)
                m_slta = value
            End Set
        End Property
        ''' <summary>
        ''' Peso per unità di volume
        ''' </summary>
        ''' <value></value>
        ''' <returns>peso per unita' di volume: [kg/cm^3]</returns>
        ''' <remarks></remarks>
        Public Property PesoVol() As Double
            Get
                Return m_pv
            End Get
            Set(ByVal value As Double)
                m_pv = value
            End Set
        End Property
#Region "ISezMateriale"
        Private ReadOnly Property ISezMateriale_Nome() As String Implements ISezMateriale.Nome
            Get
                Return Nome()
            End Get
        End Property
        Private ReadOnly Property ISezMateriale_ModEl() As Double Implements ISezMateriale.ModEl
            Get
                Return E()
            End Get
        End Property
        Private ReadOnly Property ISezMateriale_PesoVol() As Double Implements ISezMateriale.PesoVol
            Get
                Return PesoVol()
            End Get
        End Property
#End Region
#Region "ISezVerAccTA"
        Private Sub DatiVerSezTA(ByRef ta As Double, ByRef modEl As Double, ByRef modG As Double) Implements ISezVerAccTA.DatiVerSezTA
            modEl = E()
            ' The shear modulus is the module constant for every class, including
            ' Personalizzato, and it is not stored or written to XML.
            modG = AccG()
            Select Case CondAttTA
                Case CondizioneTammAcc.CondizioneI : ta = TensAmm()
                Case CondizioneTammAcc.CondizioneII : ta = TensAmm() * TensAmmCoefII()
                Case Else : ta = 0
            End Select
        End Sub
#End Region
#Region "ISezVerAccSLU"
        Private Sub DatiVerSezSLU(ByRef fyd As Double, ByRef modEl As Double, ByRef modG As Double) Implements ISezVerAccSLU.DatiVerSezSLU
            modEl = E()
            modG = AccG()
            ' Example: Fe 360 up to 40 mm gives 2350 for Elastico and 2350 / 1.12 = about 2098
            ' for CollassoPlastico. Values outside the enum give 0.
            Select Case SLAttSlu
                Case TipoSluAcc.Elastico : fyd = Fd() / GammamEl
                Case TipoSluAcc.CollassoPlastico : fyd = Fd() / GammamPl
                Case Else : fyd = 0
            End Select
        End Sub
#End Region
#Region "Clone"
        ''' <summary></summary>
        ''' <remarks></remarks>
        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Me.Clone
        End Function
        ''' <summary></summary>
        ''' <remarks></remarks>
        Public Function Clone() As DatiAcc
            Return DirectCast(Me.MemberwiseClone, DatiAcc)
        End Function
#End Region
#Region "Equals"
        ''' <summary></summary>
        ''' <remarks></remarks>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Compares the raw stored fields, including the thickness band and the selected
            ' conditions, so hidden values take part in the result.
            If obj Is Nothing Then Return False
            If (Not TypeOf obj Is DatiAcc) Then Return False
            Dim other As DatiAcc = DirectCast(obj, DatiAcc)
            If Me.m_cla <> other.m_cla Then Return False
            If Me.m_spes <> other.m_spes Then Return False
            If Me.m_no <> other.m_no Then Return False
            If Me.m_E <> other.m_E Then Return False
            If Me.m_ta <> other.m_ta Then Return False
            If Me.m_cc2 <> other.m_cc2 Then Return False
            If Me.m_cata <> other.m_cata Then Return False
            If Me.m_fd <> other.m_fd Then Return False
            If Me.m_gme <> other.m_gme Then Return False
            If Me.m_gmp <> other.m_gmp Then Return False
            If Me.m_slta <> other.m_slta Then Return False
            If Me.m_pv <> other.m_pv Then Return False
            Return True
        End Function
        ''' <summary></summary>
        ''' <remarks></remarks>
        Public Shared Operator =(ByVal a As DatiAcc, ByVal b As DatiAcc) As Boolean
            ' As in DatiCls, Nothing equals only Nothing.
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator
        ''' <summary></summary>
        ''' <remarks></remarks>
        Public Shared Operator <>(ByVal a As DatiAcc, ByVal b As DatiAcc) As Boolean
            Return Not (a = b)
        End Operator
#End Region
#Region "IXmlConvertibile"
        ''' <summary>
        ''' Same layout as DatiCls.ConvertiInXml. Four enums are written as integers: cla, spes,
        ''' cata and slta.
        ''' </summary>
        Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("NorDM16gen96_DatiAcc", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("cla", ns_uri, XmlConvert.ToString(CInt(m_cla)))
            wrt.WriteAttributeString("spes", ns_uri, XmlConvert.ToString(CInt(m_spes)))
            wrt.WriteAttributeString("no", ns_uri, m_no)
            wrt.WriteAttributeString("e", ns_uri, XmlConvert.ToString(m_E))
            wrt.WriteAttributeString("ta", ns_uri, XmlConvert.ToString(m_ta))
            wrt.WriteAttributeString("cc2", ns_uri, XmlConvert.ToString(m_cc2))
            wrt.WriteAttributeString("cata", ns_uri, XmlConvert.ToString(CInt(m_cata)))
            wrt.WriteAttributeString("fd", ns_uri, XmlConvert.ToString(m_fd))
            wrt.WriteAttributeString("gme", ns_uri, XmlConvert.ToString(m_gme))
            wrt.WriteAttributeString("gmp", ns_uri, XmlConvert.ToString(m_gmp))
            wrt.WriteAttributeString("slta", ns_uri, XmlConvert.ToString(CInt(m_slta)))
            wrt.WriteAttributeString("pv", ns_uri, XmlConvert.ToString(m_pv))
            wrt.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Same reading rules as DatiCls. versione must be first, and missing attributes keep
        ''' the current values.
        ''' </summary>
        Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "NorDM16gen96_DatiAcc" Then
                Throw New ErrXmlConvNomeElementoException("NorDM16gen96_DatiAcc", rdr.LocalName)
            End If
            If rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione" Then
                If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("NorDM16gen96_DatiAcc", rdr.Value)
            Else
                Throw New ErrXmlConvAttributoMancanteException("NorDM16gen96_DatiAcc", "versione")
            End If
            Do
                Select Case rdr.LocalName
                    ' No range check on any of the four enum casts. Unknown thickness or class
                    ' values make the table lookups return 0.
                    Case "cla" : m_cla = CType(XmlConvert.ToInt32(rdr.Value), ClasseAcc)
                    Case "spes" : m_spes = CType(XmlConvert.ToInt32(rdr.Value), SpessoreProfiloAcc)
                    Case "no" : m_no = rdr.Value
                    Case "e" : m_E = XmlConvert.ToDouble(rdr.Value)
                    Case "ta" : m_ta = XmlConvert.ToDouble(rdr.Value)
                    Case "cc2" : m_cc2 = XmlConvert.ToDouble(rdr.Value)
                    Case "cata" : m_cata = CType(XmlConvert.ToInt32(rdr.Value), CondizioneTammAcc)
                    Case "fd" : m_fd = XmlConvert.ToDouble(rdr.Value)
                    Case "gme" : m_gme = XmlConvert.ToDouble(rdr.Value)
                    Case "gmp" : m_gmp = XmlConvert.ToDouble(rdr.Value)
                    Case "slta" : m_slta = CType(XmlConvert.ToInt32(rdr.Value), TipoSluAcc)
                    Case "pv" : m_pv = XmlConvert.ToDouble(rdr.Value)
                End Select
            Loop While rdr.MoveToNextAttribute()
            rdr.Skip()
        End Sub
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then Return "NorDM16gen96_DatiAcc"
            Return ns_prefix & ":" & "NorDM16gen96_DatiAcc"
        End Function
#End Region
    End Class
#End Region
#End Region

End Module
