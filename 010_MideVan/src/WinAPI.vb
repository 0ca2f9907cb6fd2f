''' <summary>
''' Win32 clipboard and GDI declarations, plus helpers that move enhanced metafiles through the
''' clipboard.
''' </summary>
Public Module WinAPI

    '''  <summary>
    '''  Apre gli appunti e ne vieta l'utilizzo ad altre applicazioni
    '''  </summary>
    '''  <param name="hWnd">Handle della finestra proprietaria degli appunti</param>
    '''  <returns>Esito della chiamata</returns>
    Public Declare Function OpenClipboard Lib "user32.dll" (ByVal hWnd As IntPtr) As Boolean
    
    '''  <summary>
    '''  Svuota gli appunti e libera la memoria
    '''  </summary>
    '''  <returns>Esito della chiamata</returns>
    Public Declare Function EmptyClipboard Lib "user32.dll" () As Boolean
    
    '''  <summary>
    '''  Inserisce nuovi dati negli appunti
    '''  </summary>
    '''  <param name="uFormat">Codice che identifca il formato dei dati negli appunti:
    ''' 	1  = Testo
    ''' 	2  = Immagine bitmap device-dependent (DDB)
    ''' 	3  = Metafile (Windows)
    ''' 	8  = Immagine bitmap device-independent (DIB)
    ''' 	14 = Metafile «moderno» (Enhanced Metafile)</param>
    '''  <param name="hWnd">Handle ai dati da copiare negli appunti</param>
    '''  <returns>Handle all'immagine copiata, esito della chiamata</returns>
    Public Declare Function SetClipboardData Lib "user32.dll" (ByVal uFormat As Integer, ByVal hWnd As IntPtr) As IntPtr
    
    '''  <summary>
    '''  Ridà possesso degli appunti e li mette a disposizione di altre applicazioni
    '''  </summary>
    '''  <returns>Esito della chiamata</returns>
    Public Declare Function CloseClipboard Lib "user32.dll" () As Boolean
    
    '''  <summary>
    '''  Preleva una copia di un oggetto contenuto negli appunti
    '''  </summary>
    '''  <param name="uFormat">Codice che identifca il formato dei dati negli appunti:
    ''' 	1  = Testo
    ''' 	2  = Immagine bitmap device-dependent (DDB)
    ''' 	3  = Metafile (Windows)
    ''' 	8  = Immagine bitmap device-independent (DIB)
    ''' 	14 = Metafile «moderno» (Enhanced Metafile)</param>
    '''  <returns>Handle ai dati copiati</returns>
    Public Declare Function GetClipboardData Lib "user32.dll" (ByVal uFormat As Integer) As IntPtr
    
    '''  <summary>
    '''  Cerca il tipo di dato negli appunti
    '''  </summary>
    '''  <param name="uFormat">Codice che identifca il formato dei dati negli appunti:
    ''' 	1  = Testo
    ''' 	2  = Immagine bitmap device-dependent (DDB)
    ''' 	3  = Metafile (Windows)
    ''' 	8  = Immagine bitmap device-independent (DIB)
    ''' 	14 = Metafile «moderno» (Enhanced Metafile)</param>
    '''  <returns>Esito della chiamata</returns>
    Public Declare Function IsClipboardFormatAvailable Lib "user32.dll" (ByVal uFormat As Integer) As Short
    
    '''  <summary>
    '''  Copia un metafile moderno
    '''  </summary>
    '''  <param name="hemfSrc">Handle da copiare</param>
    '''  <param name="hNULL">Deve essere lasciato NULL (pari a 0) in quanto principalmente destinata ad un uso "pubblico"</param>
    '''  <returns>Handle al metafile appena copiato</returns>
    Public Declare Function CopyEnhMetaFile Lib "gdi32.dll" Alias "CopyEnhMetaFileA" (ByVal hemfSrc As IntPtr, ByVal hNULL As IntPtr) As IntPtr
    
    '''  <summary>
    '''  Cancella un handle
    '''  </summary>
    '''  <param name="hemfSrc">Handle ad un metafile moderno</param>
    '''  <returns>Esito della chiamata</returns>
    Public Declare Function DeleteEnhMetaFile Lib "gdi32.dll" (ByVal hemfSrc As IntPtr) As Boolean
    
    '''  <summary>
    '''  Preleva informazioni di un handle di finestra
    '''  </summary>
    '''  <param name="lpClassName">Nome della classe della finestra (copnfrontare tramite il Tool ClassIE20)</param>
    '''  <param name="lpWindowName">Nome del programma</param>
    '''  <returns>Handle alla finestra</returns>
    Private Declare Function FindWindow Lib "user32.dll" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    
    '''  <summary>
    '''  Porta in primo piano la finestra identificata dall'handle
    '''  </summary>
    '''  <param name="hWnd">Handle alla finestra</param>
    '''  <returns>Esito della chiamata</returns>
    Public Declare Function SetForegroundWindow Lib "user32.dll" (ByVal hWnd As IntPtr) As Boolean
    
    '''  <summary>
    '''  Mostra la finestra identificata dall'handle
    '''  </summary>
    '''  <param name="hWnd">Handle alla finestra</param>
	'''  <param name="nCmdShow">Indicazione operazione da eseguire sulla finestra</param>
    '''  <returns>Handle all'ultima azione fatta sulla finestra</returns>
    Public Declare Function ShowWindow Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As IntPtr
	
    '''  <summary>
    '''  Metodo che scrive il contenuto di un metafile nella clipboard di Windows
    '''  </summary>
    '''  <param name="hWnd">Handle della finestra proprietaria della clipboard</param>
    '''  <param name="mf">Metafile da scrivere</param>
    '''  <returns>True se l'operazione è andata a buon fine, False in caso di errore</returns>
    Public Function PutEnhMetafileOnClipboard(ByVal hWnd As IntPtr, ByVal mf As System.Drawing.Imaging.Metafile) As Boolean
        ' hWnd becomes the clipboard owner. mf cannot be used after this call, because
        ' GetHenhmetafile leaves the Metafile object invalid.
        Dim mfDataHandle As IntPtr, mfCopyHandle As IntPtr
        Dim res As Boolean = False

        ' The caller owns this handle from here on, which is why it is deleted at the end.
        mfDataHandle = mf.GetHenhmetafile()
        If Not mfDataHandle.Equals(New IntPtr(0)) Then
            ' The copy goes on the clipboard and the original is deleted, so each handle has a
            ' single owner.
            mfCopyHandle = CopyEnhMetaFile(mfDataHandle, New IntPtr(0))
            If Not mfCopyHandle.Equals(New IntPtr(0)) Then
                ' Fails while another window holds the clipboard open, and the result then stays
                ' False.
                If OpenClipboard(hWnd) Then
                    If EmptyClipboard() Then
                        ' 14 is the enhanced metafile format. On success the system owns the copy,
                        ' so it must not be deleted here.
                        Dim hWinRes As IntPtr = SetClipboardData(14, mfCopyHandle)
                        ' Counts as success only when SetClipboardData hands back the same handle.
                        res = hWinRes.Equals(mfCopyHandle)
                    End If
                    CloseClipboard()
                End If
                If Not res Then
                    DeleteEnhMetaFile(mfCopyHandle)
                End If
            End If
            DeleteEnhMetaFile(mfDataHandle)
        End If
        Return res
    End Function
    
    '''  <summary>
    '''  Metodo che legge un metafile dalla clipboard
    '''  </summary>
    '''  <param name="hWnd">Handle della finestra proprietaria della clipboard</param>
    '''  <returns>Oggetto Metafile letto</returns>
    Public Function GetEnhMetafileFromClipboard(ByVal hWnd As System.IntPtr) As System.Drawing.Imaging.Metafile
        Dim hemf As IntPtr
        Dim mf As System.Drawing.Imaging.Metafile = Nothing

        ' Returns Nothing when the clipboard cannot be opened or holds no enhanced metafile.
        If OpenClipboard(hWnd) Then
            If IsClipboardFormatAvailable(14) <> 0 Then
                hemf = CopyEnhMetaFile(GetClipboardData(14), New IntPtr(0))
                ' The Metafile is built while the clipboard is still open, because the clipboard's
                ' handle is meant for use only until CloseClipboard.
                mf = New System.Drawing.Imaging.Metafile(hemf, True)
            End If
            CloseClipboard()
        End If
        Return mf
    End Function

End Module
