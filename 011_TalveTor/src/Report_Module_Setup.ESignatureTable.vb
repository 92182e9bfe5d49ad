' Builds the SQL Server script that creates the E_Signature_Log table, and sends selection changes
' on the audit-log and print-log combo boxes to SQLPanelStatus. The function only returns the
' script as text, so running it against a database is left to whichever caller uses it.
Imports System.Data.SQLite
Imports Microsoft.Win32.TaskScheduler
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Data.SqlClient

Partial Public Class Report_Module_Setup
    Inherits Form

    ''' <summary>
    ''' Declared without an As clause, so the script comes back typed as Object rather than String.
    ''' The script has no existence check, so SQL Server rejects it if E_Signature_Log already
    ''' exists.
    ''' </summary>
    Private Function Create_E_Signature_Log_Table()

        ' Each record keeps up to three sign-off levels (_L1 to _L3), each with its own time, user
        ' id, name, login, comments and comment category. ESignLevel and Max_ESignLevel are plain
        ' integers, and ESignatureLogId is numbered from 1 upward.
        Return "CREATE TABLE [dbo].[E_Signature_Log](
	[ESignatureLogId] [bigint] IDENTITY(1,1) NOT NULL,
	[LogType] [nvarchar](50) NULL,
	[ReportName] [nvarchar](100) NULL,
	[ReportId] [bigint] NULL,
	[UnitId] [bigint] NULL,
	[Unit_Name] [nvarchar](100) NULL,
	[Unit_Code] [nvarchar](100) NULL,
	[Unit_Desc] [nvarchar](100) NULL,
	[Sub_UnitId] [bigint] NULL,
	[Sub_Unit_Name] [nvarchar](100) NULL,
	[Sub_Unit_Code] [nvarchar](100) NULL,
	[Sub_Unit_Desc] [nvarchar](100) NULL,
	[ProductId] [bigint] NULL,
	[ProductName] [nvarchar](100) NULL,
	[ProductCode] [nvarchar](100) NULL,
	[BatchId] [nvarchar](200) NULL,
	[BatchNo] [nvarchar](200) NULL,
	[BatchSize] [nvarchar](100) NULL,
	[BatchEvents] [nvarchar](200) NULL,
	[ShiftId] [bigint] NULL,
	[ShiftName] [nvarchar](100) NULL,

    [TagConfigIds] [nvarchar](4000) NULL,
    [GraphFilterOption] [nvarchar](4000) NULL,
    [LogInterval] [nvarchar](4000) NULL,


	[Addon1] [nvarchar](100) NULL,
	[Addon2] [nvarchar](100) NULL,
	[Addon3] [nvarchar](100) NULL,
	[Addon4] [nvarchar](100) NULL,
	[Addon5] [nvarchar](100) NULL,
	[Addon6] [nvarchar](100) NULL,
	[Addon7] [nvarchar](100) NULL,
	[FromDateTime] [datetime] NULL,
	[ToDateTime] [datetime] NULL,
	[LogDateTime_L1] [datetime] NULL,
	[UserId_L1] [nvarchar](100) NULL,
	[UserName_L1] [nvarchar](100) NULL,
	[LoginName_L1] [nvarchar](100) NULL,
	[Comments_L1] [nvarchar](500) NULL,
	[LogDateTime_L2] [datetime] NULL,
	[UserId_L2] [nvarchar](100) NULL,
	[UserName_L2] [nvarchar](100) NULL,
	[LoginName_L2] [nvarchar](100) NULL,
	[Comments_L2] [nvarchar](500) NULL,
	[LogDateTime_L3] [datetime] NULL,
	[UserId_L3] [nvarchar](100) NULL,
	[UserName_L3] [nvarchar](100) NULL,
	[LoginName_L3] [nvarchar](100) NULL,
	[Comments_L3] [nvarchar](500) NULL,
    [LotId] [nvarchar](200) NULL,
	[LotNo] [nvarchar](200) NULL,
    [CommentsCategory_L1] [nvarchar](500) NULL,
    [CommentsCategory_L2] [nvarchar](500) NULL,
    [CommentsCategory_L3] [nvarchar](500) NULL,
    [JSONString] [nvarchar](MAX) NULL,
    [ESignLevel]  [int] NULL,
    [Max_ESignLevel] [int] NULL,
    [GroupId] [bigint] NULL
) ON [PRIMARY]"

    End Function

    ''' <summary>
    ''' One handler serves both combo boxes, so changing either one triggers the same refresh.
    ''' </summary>
    Private Sub cmbAuditLog_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAuditLog.SelectedIndexChanged, cmbPrintLog.SelectedIndexChanged

        SQLPanelStatus()

    End Sub

End Class
