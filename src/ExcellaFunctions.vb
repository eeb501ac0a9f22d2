''' <summary>
''' Calls into the check reader's driver, MTXMLMCR.dll. ExcellaDeviceName holds the name of the
''' device that Form1 connected to, and every device call passes it.
''' </summary>
Public Module ExcellaFunctions
    ''' <summary>
    ''' Empty until Form1 connects. Each device call takes the name as an argument, and
    ''' CloseWhileWaiting reopens the device through this field.
    ''' </summary>
    Public ExcellaDeviceName As String = ""

    ''' <summary>
    ''' Fills the passed string with the device at index. As ListedDevices shows, each name comes
    ''' back in a 64-space string that ends at a NUL.
    ''' </summary>
    Public Declare Function MTMICRGetDevice Lib "MTXMLMCR.dll" (ByVal index As Integer, ByVal deviceName As String) As Integer
    ''' <summary>
    ''' Opening a name that has no device fails, and Form1 then shows Error Connecting: 1.
    ''' </summary>
    Public Declare Function MTMICROpenDevice Lib "MTXMLMCR.dll" (ByVal deviceName As String) As Integer
    ''' <summary>
    ''' ExitTests expect a further close of the device to return 2 once the program has ended.
    ''' </summary>
    Public Declare Function MTMICRCloseDevice Lib "MTXMLMCR.dll" (ByVal deviceName As String) As Integer
    Public Declare Function MTMICRSetTimeout Lib "MTXMLMCR.dll" (ByVal milliseconds As Integer) As Integer
    ''' <summary>
    ''' The result comes back in the StringBuilder, and its size is passed ByRef beside it.
    ''' </summary>
    Public Declare Function MTMICRQueryInfo Lib "MTXMLMCR.dll" (ByVal deviceName As String, ByVal infoName As String, ByVal info As System.Text.StringBuilder, ByRef infoSize As Integer) As Integer
    Public Declare Function MTMICRSendCommand Lib "MTXMLMCR.dll" (ByVal deviceName As String, ByVal command As String, ByVal reply As System.Text.StringBuilder, ByRef replySize As Integer) As Integer
    ''' <summary>
    ''' The options text is what Form1 keeps in mtOptions. It carries lines such as MICRFmtCode=6200
    ''' followed by a line break.
    ''' </summary>
    Public Declare Function MTMICRProcessCheck Lib "MTXMLMCR.dll" (ByVal deviceName As String, ByVal options As String, ByVal docInfo As System.Text.StringBuilder, ByRef docInfoSize As Integer) As Integer
    Public Declare Function MTMICRGetImage Lib "MTXMLMCR.dll" (ByVal deviceName As String, ByVal imageURL As String, ByVal image As Byte(), ByRef imageSize As Integer) As Integer
    Public Declare Function MTMICRSetValue Lib "MTXMLMCR.dll" (ByVal text As System.Text.StringBuilder, ByVal section As String, ByVal key As String, ByVal value As String, ByRef textSize As Integer) As Integer
    Public Declare Function MTMICRSetIndexValue Lib "MTXMLMCR.dll" (ByVal text As System.Text.StringBuilder, ByVal section As String, ByVal key As String, ByVal index As Integer, ByVal value As String, ByRef textSize As Integer) As Integer
    Public Declare Function MTMICRGetValue Lib "MTXMLMCR.dll" (ByVal text As String, ByVal section As String, ByVal key As String, ByVal value As System.Text.StringBuilder, ByRef valueSize As Integer) As Integer
    Public Declare Function MTMICRGetIndexValue Lib "MTXMLMCR.dll" (ByVal text As String, ByVal section As String, ByVal key As String, ByVal index As Integer, ByVal value As System.Text.StringBuilder, ByRef valueSize As Integer) As Integer
End Module
