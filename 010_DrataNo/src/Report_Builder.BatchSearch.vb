Imports DrataNo.EvteVia_CheckedComboBox

''' <summary>
''' Report_Builder's batch and lot search and the batch date change. The batches (and the lots of the
''' chosen batch) come from the SQL source of the chosen report (Reports.SourceId): the first query of
''' its CustomQuery (";" parts) lists the batches, the second the lots, with the form's {...} values
''' filled by ReportCustomQuery; without a custom query the batches are read from the source's
''' DataTable as the report engine's batch tables read them (TagIdValueCol = batch id, TagValueCol =
''' batch no, DateTimeCol). The query returns start (Col0), end (Col1), id (Col2) and number (Col3),
''' the column order of the web engine's batch list; PollSimilarDB adds the same table of the other
''' databases (MultipleDBQuery). A batch or lot chosen then sets the start and end (cmbBHN_SelectedIndexChanged).
''' </summary>
Partial Public Class Report_Builder
    Inherits System.Windows.Forms.Form

    Private Sub cmdSearchBatch_Click(sender As Object, e As EventArgs) Handles cmdSearchBatch.Click
        SearchBatchLot(cmbBHN, lblBHN, 0)
    End Sub

    Private Sub cmdSearchLotNo_Click(sender As Object, e As EventArgs) Handles cmdSearchLotNo.Click
        If pnlBHN.Visible AndAlso cmbBHN.Visible AndAlso cmbBHN.SelectedIndex <= 0 Then
            MsgBox("PLEASE SELECT BATCH FROM LIST", MsgBoxStyle.Information)
            cmbBHN.Focus()
            Exit Sub
        End If
        SearchBatchLot(cmbLN, lblLN, 1)
    End Sub

    ''' <summary>
    ''' The start and end labels cover their pickers (dtpSD, dtpED): the button shows the pickers to
    ''' set the process time inside the batch, and again the labels with the times set.
    ''' </summary>
    Private Sub cmdBatchDateChange_Click(sender As Object, e As EventArgs) Handles cmdBatchDateChange.Click
        dtpST.Visible = Not dtpST.Visible
        dtpET.Visible = dtpST.Visible
        If dtpST.Visible Then
            dtpST.Text = TranslateDateTime(dtpSD.Value)
            dtpET.Text = TranslateDateTime(dtpED.Value)
        Else
            dtpSD.BringToFront()
            dtpED.BringToFront()
        End If
    End Sub

    Private Sub SearchBatchLot(ByVal cmbList As ComboBox, ByVal lblCaption As Label, ByVal intQueryIndex As Integer)
        For Each objPair In {Tuple.Create(cmbU, lblU), Tuple.Create(cmbSU, lblSU), Tuple.Create(cmbPR, lblPR)}
            If objPair.Item1.Visible AndAlso objPair.Item1.SelectedIndex <= 0 Then
                MsgBox("PLEASE SELECT " & objPair.Item2.Text.ToUpper, MsgBoxStyle.Information)
                objPair.Item1.Focus()
                Exit Sub
            End If
        Next
        If cmbRN.SelectedIndex <= 0 Then
            MsgBox("PLEASE SELECT REPORT FROM LIST", MsgBoxStyle.Information)
            cmbRN.Focus()
            Exit Sub
        End If
        AddSelectItem(cmbList, lblCaption)
        cmbList.SelectedIndex = 0
        Dim objSource As DataRow = Nothing
        Try
            MyTempDataTable1 = GetConfigDataTable("SELECT S.* FROM Reports R INNER JOIN Source_Config S ON S.SourceId=R.SourceId WHERE R.ReportId=@p0", Val(cmbRN.SelectedItem.Value))
            If MyTempDataTable1.Rows.Count > 0 Then objSource = MyTempDataTable1.Rows(0)
            strQuery = String.Empty
            If objSource IsNot Nothing Then
                strStringArray = (objSource("CustomQuery") & "").Split(";"c)
                If intQueryIndex < strStringArray.Length AndAlso strStringArray(intQueryIndex).Trim <> String.Empty Then
                    strQuery = ReportCustomQuery(strStringArray(intQueryIndex).Trim)
                ElseIf intQueryIndex = 0 AndAlso objSource("TagValueCol") & "" <> String.Empty Then
                    strTempString = "[" & If(objSource("TagIdValueCol") & "" = String.Empty, objSource("TagValueCol"), objSource("TagIdValueCol")) & "]"
                    strQuery = ReportCustomQuery("SELECT MIN([" & objSource("DateTimeCol") & "]) AS Col0, MAX([" & objSource("DateTimeCol") & "]) AS Col1, " & strTempString & " AS Col2, [" & objSource("TagValueCol") & "] AS Col3" &
                                                 " FROM [" & objSource("DataTable") & "] WHERE [" & objSource("DateTimeCol") & "] BETWEEN {FromDateTime} AND {ToDateTime}" &
                                                 " GROUP BY " & strTempString & ", [" & objSource("TagValueCol") & "]")
                End If
            End If
            If strQuery <> String.Empty Then
                strSQlConnectionString = GetSqlconnectionString(objSource("SourceId").ToString, False)
                If Val(objSource("PollSimilarDB") & "") = 1 Then
                    strTempString = MultipleDBQuery(objSource)
                    If strTempString <> String.Empty Then strQuery &= " UNION ALL " & vbCrLf & strTempString
                End If
                Dim objTable As DataTable = GetSQLDataTable(strQuery, strSQlConnectionString, False, OutEx)
                If intQueryIndex = 0 Then MyBatchDataTable = objTable Else MyLotDataTable = objTable
                WriteErrorLogFileXml("Batch", objSource("SourceAlias").ToString, lblCaption.Text, clsCryptography.Encrypt(strSQlConnectionString), clsCryptography.Encrypt(strQuery), String.Empty, If(OutEx Is Nothing, String.Empty, OutEx.Message))
                OutEx = Nothing
                If objTable IsNot Nothing Then
                    For Each objRow As DataRow In objTable.Select("", objTable.Columns(0).ColumnName)
                        cmbList.Items.Add(New CCBoxItem(objRow(3) & "", objRow(2) & "", TranslateDateTime(objRow(0)) & "^" & TranslateDateTime(objRow(1))))
                    Next
                End If
            End If
        Catch ex As Exception
            WriteErrorLogFileXml("Batch", String.Empty, lblCaption.Text, String.Empty, clsCryptography.Encrypt(strQuery & ""), String.Empty, ex.Message)
        End Try
        If cmbList.Items.Count <= 1 Then
            MsgBox("NO " & lblCaption.Text.ToUpper.Trim & " FOUND", MsgBoxStyle.Information)
        End If
    End Sub

End Class
