' Numbered identifiers for report and filter input controls, alongside short string codes that
' classify what kind of input each control is.
Imports System.Windows.Forms

''' <summary>
''' Values start at 1, so an uninitialised ControlName (zero) matches no member.
''' </summary>
Public Enum ControlName
    FromDateTime = 1
    ToDateTime = 2
    Level = 3
    ReportId = 4
    BatchId = 5
    LotId = 6
    BatchStartTime = 7
    LogInterval_S = 8
    LogInterval_M = 9
    BatchEndTime = 10
    AddOn = 11
    Button = 12
    ShiftId = 13
    ShiftStartTime = 14
    ShiftEndTime = 15
    Table_List = 16
    ProductId = 17
    ProductName = 18
    ProductCode = 19
    ShiftName = 20
End Enum

Public Structure ControlType
    ''' <summary>
    ''' A Visual Basic structure must declare at least one instance member, so this field lets the
    ''' structure exist purely as a holder of constants.
    ''' </summary>
    Private _unused As Integer
    Public Const TextBox As String = "TT"
    Public Const DropDown As String = "TD"
    Public Const [Date] As String = "DT"
    Public Const DateTime As String = "DTT"
    Public Const BatchDateTime As String = "DTTB"
    Public Const ShiftDateTime As String = "DTTS"
    Public Const Numeric As String = "TN"
    Public Const ListBox As String = "TDM"
    Public Const Button As String = "BTN"
    Public Const LogInterval_S As String = "LINTS"
    Public Const LogInterval_M As String = "LINTM"
    ''' <summary>
    ''' Shares "LINTM" with LogInterval_M, so string comparisons treat both names as the same type.
    ''' </summary>
    Public Const LogIntervalMultipe As String = "LINTM"
End Structure
