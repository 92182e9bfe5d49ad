Module modDisableCloseButton
' Disable X button on form
    'Constants that will be passed to the Windows API functions
    Public Const SC_SIZE = &HF000
    Public Const SC_MOVE = &HF010
    Public Const SC_MINIMIZE = &HF020
    Public Const SC_MAXIMIZE = &HF030
    ''' <summary>
    ''' These are system-menu command IDs. Removing SC_CLOSE also greys out the window's X button.
    ''' </summary>
    Public Const SC_CLOSE = &HF060
    Public Const SC_RESTORE = &HF120
    ''' <summary>
    ''' With MF_BYCOMMAND, RemoveMenu reads nPosition as a command ID such as SC_CLOSE, not a
    ''' zero-based position.
    ''' </summary>
    Public Const MF_BYCOMMAND = &H0
    Public Const MF_SEPARATOR = &H800

    'Windows API function declarations/prototypes

    '-RemoveMenu - Removes an item from the system menu
    Public Declare Function apiRemoveMenu Lib "user32" _
     Alias "RemoveMenu" (ByVal hMenu As Integer, _
     ByVal nPosition As Integer, ByVal wFlags As Integer) As Integer

    '-GetSystemMenu - Retrieves the system menu or window menu for a
    '-form
    Public Declare Function apiGetSystemMenu Lib "user32" _
     Alias "GetSystemMenu" (ByVal hwnd As Integer, _
     ByVal bRevert As Integer) As Integer
End Module
