Option Explicit On
Option Strict On
Imports System.Xml

''' <summary>
''' Nodo della struttura dei parametri poi inseriti nelle cartelle dell'interfaccia utente
''' </summary>
''' <remarks>Il nodo foglia contiene definizioni di parametri e permette di creare 
''' automaticamente nuovi parametri</remarks>
Public NotInheritable Class PrmParCartella
    Inherits PrmParNodo

    ' Vettore dei parametri
    Private m_par As ArrayList

    ''' <summary>
    ''' Inizializza un nodo
    ''' </summary>
    ''' <param name="des">Descrizione del nodo</param>
    ''' <param name="rad">Nodo radice</param>
    Friend Sub New(ByVal des As String, ByVal rad As PrmParNodo)
        MyBase.New(des, rad)
        ' The list starts empty; parameters arrive only through the Aggiungi methods or
        ' ConvertiDerivataDaXml.
        m_par = New ArrayList
    End Sub

    ''' <summary>
    ''' Metodo accessorio per il recupero veloce dell'oggetto contenente
    ''' i valori dei parametri
    ''' </summary>
    ''' <returns>L'oggetto contenente i valori dei parametri</returns>
    Private Function RecuperaValori() As PrmParValori
        ' The root node must be a PrmParametri; any other type makes this CType throw
        ' InvalidCastException. Every Aggiungi method and the XML load go through here.
        Return CType(NodoRadice, PrmParametri).Valori
    End Function

    ' Funzioni overload di aggiunta parametri------------------------------------

    ''' <summary>
    ''' Aggiunge un parametro al nodo: un intero
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="ud">Tipologia di unita di misura associata al parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    Public Overloads Sub AggiungiParInteger(ByVal ind As Integer, ByVal des As String, ByVal ud As UMis.Dimensione, ByVal valdef As Integer)
        ' The dimension given is used as is, paired with Tipologia.Nessuna, and no validator is
        ' attached.
        AggiungiParInteger(ind, des, ud, UMisConvenzioni.Tipologia.Nessuna, valdef, Nothing)
    End Sub

    ''' <summary>
    ''' Aggiunge un parametro al nodo: un intero
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="uc">Tipologia di unita di misura associata al parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    Public Overloads Sub AggiungiParInteger(ByVal ind As Integer, ByVal des As String, ByVal uc As UMisConvenzioni.Tipologia, ByVal valdef As Integer)
        ' The dimension is derived from the Tipologia through UMisConvenzioni.DimensioneTipologia,
        ' so the two always match.
        AggiungiParInteger(ind, des, UMisConvenzioni.DimensioneTipologia(uc), uc, valdef, Nothing)
    End Sub

    ''' <summary>
    ''' Aggiunge un parametro al nodo: un intero
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="ud">Tipologia di unita di misura associata al parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    ''' <param name="valmin">Valore minimo ammissibile per il parametro</param>
    Public Overloads Sub AggiungiParIntegerConvalidaMin(ByVal ind As Integer, ByVal des As String, ByVal ud As UMis.Dimensione, ByVal valdef As Integer, ByVal valmin As Integer)
        ' Each call builds its own validator instance for this one parameter.
        Dim con As New PrmConvMinInteger(valmin)
        AggiungiParInteger(ind, des, ud, UMisConvenzioni.Tipologia.Nessuna, valdef, con)
    End Sub

    ''' <summary>
    ''' Aggiunge un parametro al nodo: un intero
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="uc">Tipologia di unita di misura associata al parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    ''' <param name="valmin">Valore minimo ammissibile per il parametro</param>
    Public Overloads Sub AggiungiParIntegerConvalidaMin(ByVal ind As Integer, ByVal des As String, ByVal uc As UMisConvenzioni.Tipologia, ByVal valdef As Integer, ByVal valmin As Integer)
        Dim con As New PrmConvMinInteger(valmin)
        AggiungiParInteger(ind, des, UMisConvenzioni.DimensioneTipologia(uc), uc, valdef, con)
    End Sub

    ''' <summary>
    ''' Aggiunge un parametro al nodo: un intero
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="ud">Tipologia di unita di misura associata al parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    ''' <param name="valmax">Valore massimo ammissibile per il parametro</param>
    Public Overloads Sub AggiungiParIntegerConvalidaMax(ByVal ind As Integer, ByVal des As String, ByVal ud As UMis.Dimensione, ByVal valdef As Integer, ByVal valmax As Integer)
        Dim con As New PrmConvMaxInteger(valmax)
        AggiungiParInteger(ind, des, ud, UMisConvenzioni.Tipologia.Nessuna, valdef, con)
    End Sub

    ''' <summary>
    ''' Aggiunge un parametro al nodo: un intero
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="uc">Tipologia di unita di misura associata al parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    ''' <param name="valmax">Valore massimo ammissibile per il parametro</param>
    Public Overloads Sub AggiungiParIntegerConvalidaMax(ByVal ind As Integer, ByVal des As String, ByVal uc As UMisConvenzioni.Tipologia, ByVal valdef As Integer, ByVal valmax As Integer)
        Dim con As New PrmConvMaxInteger(valmax)
        AggiungiParInteger(ind, des, UMisConvenzioni.DimensioneTipologia(uc), uc, valdef, con)
    End Sub

    ''' <summary>
    ''' Aggiunge un parametro al nodo: un intero
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="ud">Tipologia di unita di misura associata al parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    ''' <param name="valmin">Valore minimo ammissibile per il parametro</param>
    ''' <param name="valmax">Valore massimo ammissibile per il parametro</param>
    Public Overloads Sub AggiungiParIntegerConvalidaMinMax(ByVal ind As Integer, ByVal des As String, ByVal ud As UMis.Dimensione, ByVal valdef As Integer, ByVal valmin As Integer, ByVal valmax As Integer)
        Dim con As New PrmConvMinMaxInteger(valmin, valmax)
        AggiungiParInteger(ind, des, ud, UMisConvenzioni.Tipologia.Nessuna, valdef, con)
    End Sub

    ''' <summary>
    ''' Aggiunge un parametro al nodo: un intero
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="uc">Tipologia di unita di misura associata al parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    ''' <param name="valmin">Valore minimo ammissibile per il parametro</param>
    ''' <param name="valmax">Valore massimo ammissibile per il parametro</param>
    Public Overloads Sub AggiungiParIntegerConvalidaMinMax(ByVal ind As Integer, ByVal des As String, ByVal uc As UMisConvenzioni.Tipologia, ByVal valdef As Integer, ByVal valmin As Integer, ByVal valmax As Integer)
        Dim con As New PrmConvMinMaxInteger(valmin, valmax)
        AggiungiParInteger(ind, des, UMisConvenzioni.DimensioneTipologia(uc), uc, valdef, con)
    End Sub

    ' Funzione completa originale di aggiunta intero
    Private Overloads Sub AggiungiParInteger(ByVal ind As Integer, ByVal des As String, ByVal ud As UMis.Dimensione, ByVal uc As UMisConvenzioni.Tipologia, ByVal valdef As Integer, ByVal con As PrmConvalida)
        ' Shared body of all integer additions. Nothing checks that ind is new. Adding a second
        ' parameter with the same ind keeps both in m_par and overwrites the stored value with the
        ' later default.
        Dim par As PrmParInteger
        ' Recupera oggetto con valori
        Dim val As PrmParValori = RecuperaValori()
        ' Crea parametro e lo aggiunge al vettore
        par = New PrmParInteger(val, ind, des, ud, uc, valdef, con)
        ' m_par keeps insertion order, which is the order Parametro(i), the XML output and Equals
        ' use. i there is a position, not ind.
        m_par.Add(par)
        ' Aggiorna il valore successivo
        AggiornaSucc()
        ' Aggiorna il valore
        val(ind) = valdef
    End Sub

    ' Funzioni overload di aggiunta parametri-------------------------------------------

    ''' <summary>
    ''' Aggiunge un parametro al nodo: un double
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="ud">Tipologia di unita di misura associata al parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    Public Overloads Sub AggiungiParDouble(ByVal ind As Integer, ByVal des As String, ByVal ud As UMis.Dimensione, ByVal valdef As Double)
        AggiungiParDouble(ind, des, ud, UMisConvenzioni.Tipologia.Nessuna, valdef, Nothing)
    End Sub

    ''' <summary>
    ''' Aggiunge un parametro al nodo: un double
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="uc">Tipologia di unita di misura associata al parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    Public Overloads Sub AggiungiParDouble(ByVal ind As Integer, ByVal des As String, ByVal uc As UMisConvenzioni.Tipologia, ByVal valdef As Double)
        AggiungiParDouble(ind, des, UMisConvenzioni.DimensioneTipologia(uc), uc, valdef, Nothing)
    End Sub

    ''' <summary>
    ''' Aggiunge un parametro al nodo: un double
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="ud">Tipologia di unita di misura associata al parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    ''' <param name="valmin">Valore minimo ammissibile per il parametro</param>
    Public Overloads Sub AggiungiParDoubleConvalidaMin(ByVal ind As Integer, ByVal des As String, ByVal ud As UMis.Dimensione, ByVal valdef As Double, ByVal valmin As Double)
        Dim con As New PrmConvMinDouble(valmin)
        AggiungiParDouble(ind, des, ud, UMisConvenzioni.Tipologia.Nessuna, valdef, con)
    End Sub

    ''' <summary>
    ''' Aggiunge un parametro al nodo: un double
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="uc">Tipologia di unita di misura associata al parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    ''' <param name="valmin">Valore minimo ammissibile per il parametro</param>
    Public Overloads Sub AggiungiParDoubleConvalidaMin(ByVal ind As Integer, ByVal des As String, ByVal uc As UMisConvenzioni.Tipologia, ByVal valdef As Double, ByVal valmin As Double)
        Dim con As New PrmConvMinDouble(valmin)
        AggiungiParDouble(ind, des, UMisConvenzioni.DimensioneTipologia(uc), uc, valdef, con)
    End Sub

    ''' <summary>
    ''' Aggiunge un parametro al nodo: un double
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="ud">Tipologia di unita di misura associata al parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    ''' <param name="valmax">Valore massimo ammissibile per il parametro</param>
    Public Overloads Sub AggiungiParDoubleConvalidaMax(ByVal ind As Integer, ByVal des As String, ByVal ud As UMis.Dimensione, ByVal valdef As Double, ByVal valmax As Double)
        Dim con As New PrmConvMaxDouble(valmax)
        AggiungiParDouble(ind, des, ud, UMisConvenzioni.Tipologia.Nessuna, valdef, con)
    End Sub

    ''' <summary>
    ''' Aggiunge un parametro al nodo: un double
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="uc">Tipologia di unita di misura associata al parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    ''' <param name="valmax">Valore massimo ammissibile per il parametro</param>
    Public Overloads Sub AggiungiParDoubleConvalidaMax(ByVal ind As Integer, ByVal des As String, ByVal uc As UMisConvenzioni.Tipologia, ByVal valdef As Double, ByVal valmax As Double)
        Dim con As New PrmConvMaxDouble(valmax)
        AggiungiParDouble(ind, des, UMisConvenzioni.DimensioneTipologia(uc), uc, valdef, con)
    End Sub

    ''' <summary>
    ''' Aggiunge un parametro al nodo: un double
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="ud">Tipologia di unita di misura associata al parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    ''' <param name="valmin">Valore minimo ammissibile per il parametro</param>
    ''' <param name="valmax">Valore massimo ammissibile per il parametro</param>
    Public Overloads Sub AggiungiParDoubleConvalidaMinMax(ByVal ind As Integer, ByVal des As String, ByVal ud As UMis.Dimensione, ByVal valdef As Double, ByVal valmin As Double, ByVal valmax As Double)
        Dim con As New PrmConvMinMaxDouble(valmin, valmax)
        AggiungiParDouble(ind, des, ud, UMisConvenzioni.Tipologia.Nessuna, valdef, con)
    End Sub

    ''' <summary>
    ''' Aggiunge un parametro al nodo: un double
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="uc">Tipologia di unita di misura associata al parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    ''' <param name="valmin">Valore minimo ammissibile per il parametro</param>
    ''' <param name="valmax">Valore massimo ammissibile per il parametro</param>
    Public Overloads Sub AggiungiParDoubleConvalidaMinMax(ByVal ind As Integer, ByVal des As String, ByVal uc As UMisConvenzioni.Tipologia, ByVal valdef As Double, ByVal valmin As Double, ByVal valmax As Double)
        Dim con As New PrmConvMinMaxDouble(valmin, valmax)
        AggiungiParDouble(ind, des, UMisConvenzioni.DimensioneTipologia(uc), uc, valdef, con)
    End Sub

    ' Funzione completa originale d aggiunta double
    Private Overloads Sub AggiungiParDouble(ByVal ind As Integer, ByVal des As String, ByVal ud As UMis.Dimensione, ByVal uc As UMisConvenzioni.Tipologia, ByVal valdef As Double, ByVal con As PrmConvalida)
        ' Same rules as the integer version: no check on a repeated ind, and the later default
        ' overwrites the stored value.
        Dim par As PrmParDouble
        ' Recupera oggetto con valori
        Dim val As PrmParValori = RecuperaValori()
        ' Crea parametro e lo aggiunge al vettore
        par = New PrmParDouble(val, ind, des, ud, uc, valdef, con)
        m_par.Add(par)
        ' Aggiorna il valore successivo
        AggiornaSucc()
        ' Aggiorna il valore
        val.ParDouble(ind) = valdef
    End Sub

    ' Funzioni overload di aggiunta parametri---------------------------------------

    ''' <summary>
    ''' Aggiunge un parametro al nodo: una stringa
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    Public Overloads Sub AggiungiParString(ByVal ind As Integer, ByVal des As String, ByVal valdef As String)
        AggiungiParString(ind, des, valdef, Nothing)
    End Sub

    ''' <summary>
    ''' Aggiunge un parametro al nodo: una stringa
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    ''' <param name="lmin">Il numero minimo di caratteri della stringa</param>
    Public Overloads Sub AggiungiParStringConvalidaLunMin(ByVal ind As Integer, ByVal des As String, ByVal valdef As String, ByVal lmin As Integer)
        Dim con As New PrmConvMinString(lmin)
        AggiungiParString(ind, des, valdef, con)
    End Sub

    ''' <summary>
    ''' Aggiunge un parametro al nodo: una stringa
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    ''' <param name="lmax">Il numero massimo di caratteri della stringa</param>
    Public Overloads Sub AggiungiParStringConvalidaLunMax(ByVal ind As Integer, ByVal des As String, ByVal valdef As String, ByVal lmax As Integer)
        Dim con As New PrmConvMaxString(lmax)
        AggiungiParString(ind, des, valdef, con)
    End Sub

    ''' <summary>
    ''' Aggiunge un parametro al nodo: una stringa
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    ''' <param name="lmin">Il numero minimo di caratteri della stringa</param>
    ''' <param name="lmax">Il numero massimo di caratteri della stringa</param>
    Public Overloads Sub AggiungiParStringConvalidaLunMinMax(ByVal ind As Integer, ByVal des As String, ByVal valdef As String, ByVal lmin As Integer, ByVal lmax As Integer)
        Dim con As New PrmConvMinMaxString(lmin, lmax)
        AggiungiParString(ind, des, valdef, con)
    End Sub

    ' Funzione completa originale di aggiunta parametro
    Private Overloads Sub AggiungiParString(ByVal ind As Integer, ByVal des As String, ByVal valdef As String, ByVal con As PrmConvalida)
        ' Same rules as the integer version: no check on a repeated ind, and the later default
        ' overwrites the stored value.
        Dim par As PrmParString
        ' Recupera oggetto con valori
        Dim val As PrmParValori = RecuperaValori()
        ' Crea parametro e lo aggiunge al vettore
        par = New PrmParString(val, ind, des, valdef, con)
        m_par.Add(par)
        ' Aggiorna il valore successivo
        AggiornaSucc()
        ' Aggiorna il valore
        val.ParString(ind) = valdef
    End Sub

    ' Funzioni overload di aggiunta parametri

    ''' <summary>
    ''' Aggiunge un parametro al nodo: un booleano
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    Public Overloads Sub AggiungiParBoolean(ByVal ind As Integer, ByVal des As String, ByVal valdef As Boolean)
        ' Booleans are added without a validator.
        AggiungiParBoolean(ind, des, valdef, Nothing)
    End Sub

    ' Funzione completa originale di aggiunta parametri

    Private Overloads Sub AggiungiParBoolean(ByVal ind As Integer, ByVal des As String, ByVal valdef As Boolean, ByVal con As PrmConvalida)
        Dim par As PrmParBoolean
        ' Recupera oggetto con valori
        Dim val As PrmParValori = RecuperaValori()
        ' Crea parametro e lo aggiunge al vettore
        par = New PrmParBoolean(val, ind, des, valdef, con)
        m_par.Add(par)
        ' Aggiorna il valore successivo
        AggiornaSucc()
        ' Aggiorna il valore
        val.ParBoolean(ind) = valdef
    End Sub

    ''' <summary>
    ''' Aggiunge un parametro al nodo: un colore
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    Public Overloads Sub AggiungiParColor(ByVal ind As Integer, ByVal des As String, ByVal valdef As System.Drawing.Color)
        AggiungiParColor(ind, des, valdef, Nothing)
    End Sub

    ' Funzione completa originale di aggiunta parametri

    Private Overloads Sub AggiungiParColor(ByVal ind As Integer, ByVal des As String, ByVal valdef As System.Drawing.Color, ByVal con As PrmConvalida)
        Dim par As PrmParColor
        ' Recupera oggetto con valori
        Dim val As PrmParValori = RecuperaValori()
        ' Crea parametro e lo aggiunge al vettore
        par = New PrmParColor(val, ind, des, valdef, con)
        m_par.Add(par)
        ' Aggiorna il valore successivo
        AggiornaSucc()
        ' Aggiorna il valore
        val.ParColor(ind) = valdef
    End Sub

    ''' <summary>
    ''' Aggiunge un parametro al nodo: un indice ad un vettore di stringhe
    ''' </summary>
    ''' <param name="ind">Indice del parametro</param>
    ''' <param name="des">Descrizione del parametro</param>
    ''' <param name="ist">Infomazioni sulle stringhe presenti nel vettore</param>
    ''' <param name="valdef">Il valore iniziale del parametro</param>
    ''' <remarks>Informazioni nelle stringhe sono separate dal carattere {|}</remarks>
    Public Overloads Sub AggiungiParIndiceStringa(ByVal ind As Integer, ByVal des As String, ByVal ist() As String, ByVal valdef As Integer)
        AggiungiParIndiceStringa(ind, des, ist, valdef, Nothing)
    End Sub

    ' Funzione completa originale di aggiunta parametri

    Private Overloads Sub AggiungiParIndiceStringa(ByVal ind As Integer, ByVal des As String, ByVal ist() As String, ByVal valdef As Integer, ByVal con As PrmConvalida)
        Dim par As PrmParIndiceStringa
        ' Recupera oggetto con valori
        Dim val As PrmParValori = RecuperaValori()
        ' Crea parametro e lo aggiunge al vettore
        par = New PrmParIndiceStringa(val, ind, des, ist, valdef, con)
        m_par.Add(par)
        ' Aggiorna il valore successivo
        AggiornaSucc()
        ' Aggiorna il valore
        val.ParIndiceStringa(ind) = valdef
    End Sub

    ''' <summary>
    ''' Il tipo del nodo
    ''' </summary>
    Public Overrides ReadOnly Property Tipo() As PrmParNodo.TipoNodo
        Get
            Tipo = PrmParNodo.TipoNodo.Foglia
        End Get
    End Property

    ''' <summary>
    ''' Restituisce il sottonodo di indice n
    ''' </summary>
    ''' <remarks>Restituisce sempre Nothing perchè questo nodo non ha sottonodi</remarks>
    Default Public Overrides ReadOnly Property Nodo(ByVal i As Integer) As PrmParNodo
        Get
            ' Nothing is returned for every i, including negative ones, with no range check.
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Il numero dei nodi figli
    ''' </summary>
    ''' <remarks>Restituisce sempre 0 perchè questo nodo non ha sottonodi</remarks>
    Public Overrides ReadOnly Property NumNodi() As Integer
        Get
            NumNodi = 0
        End Get
    End Property

    ''' <summary>
    ''' Restituisce il parametro di indice i
    ''' </summary>
    Public Overrides ReadOnly Property Parametro(ByVal i As Integer) As PrmParametro
        Get
            ' i is a position in m_par from 0 to NumParametri - 1; outside that range ArrayList
            ' throws ArgumentOutOfRangeException.
            Return CType(m_par.Item(i), PrmParametro)
        End Get
    End Property

    ''' <summary>
    ''' Il numero dei parametri presenti nel nodo
    ''' </summary>
    Public Overrides ReadOnly Property NumParametri() As Integer
        Get
            ' Counts list entries, so two parameters sharing one ind count twice.
            NumParametri = m_par.Count
        End Get
    End Property

    ''' <summary>
    ''' Aggiorna il valore precedente
    ''' </summary>
    ''' <remarks>Agisce sul nodo precedente</remarks>
    Friend Overrides Sub AggiornaSucc()
        ' Agisce sul nodo precedente
        NodoPrecedente.AggiornaSucc()
    End Sub

    ''' <summary>
    ''' Assegna il valore ai parametri dall'esterno
    ''' </summary>
    ''' <remarks>Agisce su tutti i parametri presenti</remarks>
    Friend Overrides Sub AggiornaPrec()
        ' Each parameter is pointed at the values object the root holds now. With no parameters
        ' nothing happens.
        Dim val As PrmParValori = RecuperaValori()
        Dim par As PrmParametro
        For Each par In m_par
            par.Valori = val
        Next
    End Sub

    ''' <summary>
    ''' Reimposta il valore iniziale di tutti i parametri presenti
    ''' </summary>
    Friend Overrides Sub ReimpostaValori()
        Dim par As PrmParametro
        For Each par In m_par
            ' Parameters are reset in list order.
            par.ReimpostaValore()
        Next
    End Sub

    ''' <summary>
    ''' Svuota il vettore dei parametri
    ''' </summary>
    ''' <remarks>Non modifica i parametri in essi contenuti</remarks>
    Friend Overrides Sub SvuotaValori()
        ' Only the list is emptied. Values already written into the root's store by the Aggiungi
        ' methods stay there.
        m_par.Clear()
    End Sub

    ''' <summary>
    ''' Converte nodo in xml
    ''' </summary>
    ''' <param name="wrt">Canale xml su cui scrivere</param>
    ''' <param name="ns_uri">Uri del namespace da usare</param>
    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
        ' Scrive elemento
        wrt.WriteStartElement("PrmParCartella", ns_uri)
        ' Versione
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' Attributi specifici della classe
        ' Numero dei parametri
        wrt.WriteAttributeString("npar", ns_uri, XmlConvert.ToString(m_par.Count))
        ' Scrive i parametri
        Dim par As IXmlConvertibile
        ' Parameters are written in list order, each as a child element. The npar attribute above
        ' equals the number of children, and the reader uses it to know how many to read.
        For Each par In m_par
            par.ConvertiInXml(wrt, ns_uri)
        Next
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Converte da xml
    ''' </summary>
    ''' <param name="rdr">Canale xml da cui leggere</param>
    ''' <param name="ns_uri">Uri del namespace da usare</param>
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
        ' Legge elemento
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "PrmParCartella" Then
            ' The reader must already be positioned on the PrmParCartella element itself; only its
            ' local name is compared, not its namespace.
            Throw New ErrXmlConvNomeElementoException("PrmParCartella", rdr.LocalName)
        End If
        ' Legge Versione
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
            ' Attributes are read by position, so versione must be the first attribute and npar
            ' the second, in the order ConvertiDerivataInXml writes them. Any other attribute in
            ' between counts as missing.
            Throw New ErrXmlConvAttributoMancanteException("PrmParCartella", "versione")
        End If
        ' Compared as an exact string, so only "1.0" is accepted; "1" or "1.00" fail.
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("PrmParCartella", rdr.Value)
        End If
        ' Legge attributi specifici
        ' Numero dei parametri
        If Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> "npar" Then
            Throw New ErrXmlConvAttributoMancanteException("PrmParCartella", "npar")
        End If
        ' XmlConvert.ToInt32 throws FormatException for text that is not an integer and
        ' OverflowException outside the Int32 range.
        Dim npar As Integer = XmlConvert.ToInt32(rdr.Value)
        ' Passa ai figli
        rdr.MoveToElement()
        ' MoveToElement has put the reader back on the element, so this depth is the folder's own.
        ' Any later node at this depth or shallower means the folder has ended.
        Dim dep As Integer = rdr.Depth
        ' Moves to the first child node, or past the element when it has none.
        rdr.Read()
        ' An element with no child nodes ends here, before the list is cleared, so the parameters
        ' this folder already holds are kept even when npar is zero. The closing step at the end
        ' is skipped as well.
        If rdr.Depth <= dep Then Exit Sub
        ' Legge i parametri
        Dim tipo As String
        Dim val As PrmParValori = RecuperaValori()
        ' From here the old parameters are dropped, and the list holds only what is read below. An
        ' early exit inside the loop leaves it partly filled.
        m_par.Clear()
        ' After the Clear the count is zero, so a negative npar makes this assignment throw
        ' ArgumentOutOfRangeException.
        m_par.Capacity = npar
        ' Exactly npar child elements are read. If the folder runs out of children first, the loop
        ' exits without error. Child elements past the first npar are not read by this loop.
        For n As Integer = 0 To npar - 1
            ' Salta nodi che non sono elementi
            Do While rdr.NodeType <> XmlNodeType.Element
                ' Whitespace, comments and other non-element nodes between parameters are skipped.
                ' Reaching the folder's end here exits with the list partly filled.
                rdr.Read()
                If rdr.Depth <= dep Then Exit Sub
            Loop
            ' Legge nome della classe dall'attributo tipo
            tipo = rdr.GetAttribute("tipo", ns_uri)
            ' Crea parametro del tipo specificato e lo aggiunge al vettore
            Dim tp As Type = Type.GetType("MideVan." & tipo)
            Dim cons As Reflection.ConstructorInfo
            ' Every parameter class loaded this way needs a non-public instance constructor taking
            ' exactly (PrmParValori, Integer, String). Without one, GetConstructor returns Nothing
            ' and Invoke throws NullReferenceException.
            Dim tipi() As Type = {GetType(PrmParValori), GetType(Integer), GetType(String)}
            ' The new parameter is bound to the root's values object from the start. The index and
            ' description passed here are only the constructor arguments; the element's own data
            ' is read by ConvertiDaXml next.
            Dim args() As Object = {val, 0, String.Empty}
            ' Ottiene costruttore dal tipo di classe
            cons = tp.GetConstructor(Reflection.BindingFlags.NonPublic Or _
                                     Reflection.BindingFlags.Instance, Nothing, tipi, Nothing)
            ' A class that does not implement IXmlConvertibile fails the CType below with
            ' InvalidCastException. Unlike the Aggiungi methods, this method itself writes nothing
            ' into the values store.
            Dim par As IXmlConvertibile
            ' Crea parametro
            par = CType(cons.Invoke(args), IXmlConvertibile)
            ' Lo carica da xml
            par.ConvertiDaXml(rdr, ns_uri)
            ' Lo inserisce nel vettore
            m_par.Add(par)
        Next
        ' Reached only after all npar parameters were read; every early exit above returns without
        ' it.
        XmlConv.XmlEsciDaElemento(rdr, dep)
    End Sub

    ''' <summary>
    ''' Eequivalente a Clone() perchè i parametri figli in una foglia non possono avere 
    ''' Partner
    ''' </summary>
    ''' <remarks>Riesegue le connessioni ai parametri esterni</remarks>
    Public Overrides Function Clone() As PrmParNodo
        ' Algoritmo:
        ' 1. I parametri si clonano
        ' 2. I legami vengono duplicati automaticamente
        ' 3. Tutto lo stato viene duplicato automaticamente
        ' 4. Quindi sono sufficienti 3 passi
        Dim cpy As PrmParCartella = CType(MemberwiseClone(), PrmParCartella)
        cpy.m_par = New ArrayList
        Dim par As PrmParametro
        For Each par In m_par
            ' Each parameter goes through its own Clone, and the copy keeps the source's order.
            cpy.m_par.Add(par.Clone())
        Next
        Return cpy
    End Function

    ''' <summary>
    ''' Controlla che l'oggetto obj sia uguale a questo
    ''' </summary>
    ''' <param name="obj">L'oggetto da confrontare</param>
    ''' <returns>True se sono uguali</returns>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Verifica sottostanti
        If MyBase.Equals(obj) = False Then Return False
        ' Si accerta che  obj sia non-null e di classe PrmParCartelle
        If obj Is Nothing OrElse Not TypeOf obj Is PrmParCartella Then Return False
        ' Esegue il test locale
        Dim cart As PrmParCartella = CType(obj, PrmParCartella)
        ' Esegue il confronto dei parametri
        If m_par.Count <> cart.m_par.Count Then Return False
        ' Reached only when both folders hold the same number of parameters.
        Dim i As Integer
        For i = 0 To m_par.Count - 1
            ' Object.Equals treats two Nothing entries as equal and otherwise calls the entry's
            ' own Equals. The comparison is positional, so the same parameters in a different
            ' order make the folders unequal.
            If Object.Equals(m_par.Item(i), cart.m_par.Item(i)) = False Then _
                Return False
        Next i
        Return True     ' Si sono uguali
    End Function
End Class
