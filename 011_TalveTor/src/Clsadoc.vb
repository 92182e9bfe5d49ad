' Holds shared identifiers for report input controls: a numbered enum naming each field, string
' codes for each control kind, and user32 system-menu imports with command constants. The enum and
' codes carry no behavior of their own. GetSystemMenu supplies the menu handle that RemoveMenu
' then edits.
Imports TalveTor.AppMain
Imports System.Reflection
Public Enum ControlName
    ''' <summary>
    ''' Numbering starts at 1, so the later members count up by one to ShiftName = 20, and 0 is not
    ''' a member.
    ''' </summary>
    FromDateTime = 1
    ToDateTime
    Level
    ReportId
    BatchId
    LotId
    BatchStartTime
    LogInterval_S
    LogInterval_M
    BatchEndTime
    AddOn
    Button
    ShiftId
    ShiftStartTime
    ShiftEndTime
    Table_List
    ProductId
    ProductName
    ProductCode
    ShiftName
End Enum
Public Structure ControlType
    Const TextBox As String = "TT"
    Const DropDown As String = "TD"
    Const [Date] As String = "DT"
    Const DateTime As String = "DTT"
    Const BatchDateTime As String = "DTTB"
    Const ShiftDateTime As String = "DTTS"
    Const Numeric As String = "TN"
    Const ListBox As String = "TDM"
    Const Button As String = "BTN"
    Const LogInterval_S As String = "LINTS"
    Const LogInterval_M As String = "LINTM"
    ''' <summary>
    ''' Holds the same code as LogInterval_M, so both names match one string.
    ''' </summary>
    Const LogIntervalMultipe As String = "LINTM"
End Structure

#Region "WindowsXp_Close"
Friend Module modDisableCloseButton
Public Declare Function apiRemoveMenu Lib "user32" Alias "RemoveMenu" (ByVal hMenu As Integer, ByVal nPosition As Integer, ByVal wFlags As Integer) As Integer
Public Declare Function apiGetSystemMenu Lib "user32" Alias "GetSystemMenu" (ByVal hwnd As Integer, ByVal bRevert As Integer) As Integer
Public Const SC_SIZE As Integer = &HF000&
Public Const SC_MOVE As Integer = &HF010&
Public Const SC_MINIMIZE As Integer = &HF020&
Public Const SC_MAXIMIZE As Integer = &HF030&
Public Const SC_CLOSE As Integer = &HF060&
Public Const SC_RESTORE As Integer = &HF120&
''' <summary>
''' A zero flag makes RemoveMenu read nPosition as a command ID such as SC_CLOSE rather than as a
''' menu position.
''' </summary>
Public Const MF_BYCOMMAND As Integer = &H0&
Public Const MF_SEPARATOR As Integer = &H800&
End Module
#End Region
