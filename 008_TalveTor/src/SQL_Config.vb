' Saves one SQL-type data source row in the Source_Config table of the SQLite config database
' named by strConfigDBName. After ValidateSQL passes, two duplicate checks run. The handler then
' inserts a new row when txtRecordId is empty, or updates the row with that id. An insert writes
' one audit entry. An update compares each form value with row 0 of myDataTable and writes one
' audit entry per changed field. The PCSA and PCSE table types also call SavePCSSourceProjectId.
' The toolbar's save state is refreshed at the end, and in mode "A" the form is cleared for the
' next entry.
Imports TalveTor_Functions.modSQLite
Imports TalveTor_Functions.modGeneralFunctions
Imports System.Data.SqlClient
Imports TalveTor_Class.modProjectFuntion

Partial Public Class SQL_Config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Whether this is an insert or an edit depends only on txtRecordId: empty text means a new
    ''' row, and any other text is used as the SourceId of the row to update.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs)
        Try
            ' When validation fails, nothing is queried or written; ValidateSQL is expected to
            ' have informed the user.
            If Not ValidateSQL() Then Exit Sub

            ' The alias must be unique only among rows whose SourceType is 'SQL', so rows of other
            ' source types may share the alias.
            strQuery = "Select SourceId From Source_Config Where SourceAlias= '" & ReplaceStr1(txtSQLAlias.Text) & "' and SourceType ='SQL'"
            ' When editing, the row's own id is excluded so that resaving an unchanged alias does
            ' not match itself. The id text is appended unquoted, as a number.
            If txtRecordId.Text <> String.Empty Then strQuery = strQuery & " And SourceId <> " & txtRecordId.Text
            Dim dtSource As DataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
            ' Any returned row counts as a conflict: the table is disposed and the handler exits
            ' with focus on the alias box.
            If dtSource.Rows.Count > 0 Then
                MsgBox("SERVER ALIAS NAME ALREADY EXIST", MsgBoxStyle.Information)
                txtSQLAlias.Focus()
                dtSource.Dispose()
                Exit Sub
            End If
            dtSource.Dispose()

            ' The second check matches rows of any SourceType with the same database, tag table,
            ' table type and alias whose CustomQuery is not empty. For example, an existing row
            ' with database A, tag table T, type X, alias S and a custom query blocks saving
            ' another A/T/X row with alias S.
            strQuery = "SELECT SourceId FROM Source_Config WHERE SourceDataBase = '" & ReplaceStr1(cmbDatabase.Text) & "' AND TagTable='" & ReplaceStr1(cmbTagTable.Text) & "' AND TableType='" & cmbTableType.SelectedValue & "' AND CustomQuery<>'' and SourceAlias = '" & ReplaceStr1(txtSQLAlias.Text) & "'"
            If txtRecordId.Text <> String.Empty Then strQuery = strQuery & " AND SourceId <> " & txtRecordId.Text
            dtSource = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
            If dtSource.Rows.Count > 0 Then
                MsgBox("DATABASE NAME,TAGTABLE & TABLE TYPE ALREADY EXIST", MsgBoxStyle.Information)
                cmbDatabase.Focus()
                dtSource.Dispose()
                Exit Sub
            End If
            dtSource.Dispose()

            ' Insert branch, taken only for a record that has never been saved.
            If txtRecordId.Text = String.Empty Then
                ' The value list must stay in the same order as the column list. Authentication is
                ' stored as 'W' for index 0, otherwise 'S'. LogInterval is 'M' for index 0,
                ' otherwise 'S'. TimeOffset goes through Val, so "abc" becomes 0 and "5.5x"
                ' becomes 5.5. PollSimilarDB stores the combo's index. CreatedBy and ModifedBy
                ' both get the login name.
                strQuery = "Insert Into Source_Config (SourceType,SourceAlias,SourceAuthentication,SourceServer,SourceDataBase,SourceDataBase_Suffix,SourceUserName,SourcePassword,SourcePort,CreatedBy,ModifedBy,TagTable,TableType,TagIdCol,TagPathCol,DataTable,StringDataTable,DigitalDataTable,DateTimeCol,TagValueCol,TagIdValueCol,CustomQuery,UnitFilterCol,ProductFilterCol,TimeOffset,PollSimilarDB,LogInterval,SourceFilter) Values ('SQL','" & txtSQLAlias.Text.Trim.Replace("'", "''") & "','" & IIf(cmbAuthentication.SelectedIndex = 0, "W", "S") & "','" & cmbSQLServer.Text.Trim.Replace("'", "''") & "'," _
                & "'" & cmbDatabase.Text.Replace("'", "''") & "','" & ReplaceStr1(txtDatabase_Suffix.Text.Trim) & "','" & txtSQLUserName.Text.Replace("'", "''") & "','" & txtSQLPassword.Text.Replace("'", "''") & "','" & txtPort.Text.Trim.Replace("'", "''") & "','" & ReplaceStr1(strLoginName) & "','" & ReplaceStr1(strLoginName) & "','" & ReplaceStr1(cmbTagTable.Text) & "','" & cmbTableType.SelectedValue & "','" & ReplaceStr1(cmbTagIdCol.Text) & "','" & cmbTagPathCol.Text.Replace("'", "''") & "','" & ReplaceStr1(cmbDataTable.Text) & "','" & ReplaceStr1(cmbSDataTable.Text) & "','" & ReplaceStr1(cmbDDataTable.Text) & "','" & ReplaceStr1(cmbDateTimeCol.Text) & "','" _
                & ReplaceStr1(cmbTagValueCol.Text) & "','" & ReplaceStr1(cmbTagIdValueCol.Text) & "','" & ReplaceStr1(txtCustomQuery.Text) & "','" & cmbUnitFilterCol.Text.Replace("'", "''") & "','" & cmbProductFilterCol.Text.Replace("'", "''") & "'," _
                & Val(txtTimeOffSet.Text) & "," & cmbPollSimilarDB.SelectedIndex & ",'" & IIf(cmbLogInterval.SelectedIndex = 0, "M", "S") & "','" & ReplaceStr1(txtSourceFilter.Text) & "')"

                ' The id returned by the insert is kept in txtRecordId, so a later save on the
                ' same form takes the update branch unless the box is cleared.
                txtRecordId.Text = InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)
                ' A result that is not greater than 0 means nothing was inserted: no audit entry
                ' and no success message follow.
                If Val(txtRecordId.Text) > 0 Then
                    UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "SQL Configuration", "", txtSQLAlias.Text, TalveTor_Functions.modDeclaration.strRecordInsert)
                    ' The PCS project id is saved only after the Source_Config row has been
                    ' written, and only for the PCSA and PCSE table types.
                    If cmbTableType.SelectedValue = "PCSA" Or cmbTableType.SelectedValue = "PCSE" Then SavePCSSourceProjectId()
                    MsgBox("NEW RECORD SAVED SUCESSFULLY", MsgBoxStyle.Information)
                End If
            Else
                ' Update branch. SourceType, CreatedBy and the row id are left unchanged, while
                ' ModifedDate is set from the current time through TranslateDateTime.
                strQuery = "Update Source_Config Set 
                SourceAuthentication='" & IIf(cmbAuthentication.SelectedIndex = 0, "W", "S") & "',
                SourceServer='" & cmbSQLServer.Text.Trim.Replace("'", "''") & "',
                SourceDataBase='" & cmbDatabase.Text.Replace("'", "''") & "',
                SourceDataBase_Suffix='" & ReplaceStr1(txtDatabase_Suffix.Text) & "',
                SourceUserName='" & txtSQLUserName.Text.Replace("'", "''") & "',
                SourcePassword ='" & txtSQLPassword.Text.Replace("'", "''") & "',
                SourceAlias= '" & ReplaceStr1(txtSQLAlias.Text.Trim) & "', 
                SourcePort = '" & txtPort.Text.Trim.Replace("'", "''") & "',
                TagTable='" & ReplaceStr1(cmbTagTable.Text) & "',
                TableType='" & cmbTableType.SelectedValue & "',
                TagIdCol='" & cmbTagIdCol.Text.Replace("'", "''") & "',
                TagPathCol='" & cmbTagPathCol.Text.Replace("'", "''") & "',
                DataTable='" & ReplaceStr1(cmbDataTable.Text) & "',
                StringDataTable='" & ReplaceStr1(cmbSDataTable.Text) & "',
                DigitalDataTable='" & ReplaceStr1(cmbDDataTable.Text) & "',
                DateTimeCol ='" & ReplaceStr1(cmbDateTimeCol.Text) & "',
                TagValueCol='" & ReplaceStr1(cmbTagValueCol.Text) & "',
                CustomQuery='" & ReplaceStr1(txtCustomQuery.Text) & "'
                ,TagIdValueCol='" & ReplaceStr1(cmbTagIdValueCol.Text) & "',
                UnitFilterCol ='" & ReplaceStr1(cmbUnitFilterCol.Text) & "',
                ProductFilterCol='" & ReplaceStr1(cmbProductFilterCol.Text) & "',
                TimeOffset=" & Val(txtTimeOffSet.Text) & ",
                PollSimilarDB=" & Val(cmbPollSimilarDB.SelectedIndex) & ",
                ModifedDate = '" & TranslateDateTime(Now.ToString) & "',
                ModifedBy = '" & ReplaceStr1(strLoginName) & "',
                LogInterval='" & IIf(cmbLogInterval.SelectedIndex = 0, "M", "S") & "',
                SourceFilter='" & ReplaceStr1(txtSourceFilter.Text) & "'
                Where SourceId = " & txtRecordId.Text.Trim
                ' The audit comparisons below run only when the helper reports exactly 1 affected
                ' row; any other result skips them and shows no message.
                If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then
                    If cmbTableType.SelectedValue = "PCSA" Or cmbTableType.SelectedValue = "PCSE" Then SavePCSSourceProjectId()
                    ' Row 0 of myDataTable is treated as the record as it was before this edit. If
                    ' it has no rows, this indexing throws after the update has already been
                    ' written, and the catch block shows the error.
                    If IIf(cmbAuthentication.SelectedIndex = 0, "W", "S").ToString.Trim <> myDataTable.Rows(0)("SourceAuthentication") Then
                        Dim strOld As String = String.Empty
                        Dim stnNew As String = String.Empty
                        ' The stored codes are turned into readable words for the audit trail: 'W'
                        ' becomes "Window" and anything else becomes "SQL".
                        If myDataTable.Rows(0)("SourceAuthentication").ToString = "W" Then
                            strOld = "Window"
                        Else
                            strOld = "SQL"
                        End If
                        If IIf(cmbAuthentication.SelectedIndex = 0, "W", "S").ToString.Trim = "W" Then
                            stnNew = "Window"
                        Else
                            stnNew = "SQL"
                        End If
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Authentication", strOld & "", stnNew, String.Empty)
                    End If
                    ' The alias is compared in the same ReplaceStr1 form that was written by the
                    ' update.
                    If ReplaceStr1(txtSQLAlias.Text.Trim) <> myDataTable.Rows(0)("SourceAlias") Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Sql Alias", myDataTable.Rows(0)("SourceAlias") & "", ReplaceStr1(txtSQLAlias.Text.Trim), String.Empty)
                    End If

                    If cmbSQLServer.Text.Trim <> myDataTable.Rows(0)("SourceServer") Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Sql Server", myDataTable.Rows(0)("SourceServer") & "", cmbSQLServer.Text.Trim, String.Empty)
                    End If

                    If txtSQLUserName.Text.Trim <> myDataTable.Rows(0)("SourceUserName") Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "User Name", myDataTable.Rows(0)("SourceUserName") & "", txtSQLUserName.Text.Trim, String.Empty)
                    End If

                    ' A password change is logged, but masked text is written on both sides, so
                    ' neither password value reaches the audit trail.
                    If txtSQLPassword.Text.Trim <> myDataTable.Rows(0)("SourcePassword") Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Password", "********", "********", String.Empty)
                    End If

                    If txtPort.Text.Trim <> myDataTable.Rows(0)("SourcePort") Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Port", myDataTable.Rows(0)("SourcePort") & "", txtPort.Text.Trim, String.Empty)
                    End If

                    If cmbDatabase.Text.Trim <> myDataTable.Rows(0)("SourceDataBase") Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Database", myDataTable.Rows(0)("SourceDataBase") & "", cmbDatabase.Text.Trim, String.Empty)
                    End If
                    ' The stored suffix goes through ToString and & "" so that a null column
                    ' compares as an empty string.
                    If txtDatabase_Suffix.Text.Trim <> myDataTable.Rows(0)("SourceDataBase_Suffix").ToString & "" Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Database Suffix", myDataTable.Rows(0)("SourceDataBase_Suffix") & "", txtDatabase_Suffix.Text.Trim, String.Empty)
                    End If
                    ' The table type is taken from SelectedValue rather than from the combo's
                    ' display text, in the same way as it was stored.
                    If cmbTableType.SelectedValue.Trim <> myDataTable.Rows(0)("TableType") Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Table Type", myDataTable.Rows(0)("TableType") & "", cmbTableType.SelectedValue.Trim, String.Empty)
                    End If

                    If txtTimeOffSet.Text.Trim <> myDataTable.Rows(0)("TimeOffset") Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Time OffSet", myDataTable.Rows(0)("TimeOffset") & "", txtTimeOffSet.Text.Trim, String.Empty)
                    End If
                    ' From here on, most optional columns are audited only when their box is not
                    ' empty, so clearing one of these boxes writes no audit entry even though the
                    ' update stored the empty value.
                    If cmbDataTable.Text <> "" AndAlso ReplaceStr1(cmbDataTable.Text & "").Trim <> myDataTable.Rows(0)("DataTable") & "" Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Numerica Data Table", myDataTable.Rows(0)("DataTable") & "", ReplaceStr1(cmbDataTable.Text).Trim, String.Empty)
                    End If
                    If cmbDateTimeCol.Text <> "" AndAlso ReplaceStr1(cmbDateTimeCol.Text & "").Trim <> myDataTable.Rows(0)("DateTimeCol") & "" Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "DateTime Col", myDataTable.Rows(0)("DateTimeCol") & "", ReplaceStr1(cmbDateTimeCol.Text).Trim, String.Empty)
                    End If
                    ' The string data table follows the same rule as the numeric one: the box must
                    ' be non-empty, and the trimmed ReplaceStr1 text is compared with the stored
                    ' value.
                    If cmbSDataTable.Text <> "" AndAlso ReplaceStr1(cmbSDataTable.Text.ToString.Trim & "") <> myDataTable.Rows(0)("StringDataTable") & "" Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "String Data Table", myDataTable.Rows(0)("StringDataTable") & "", ReplaceStr1(cmbSDataTable.Text).Trim, String.Empty)
                    End If
                    If cmbTagValueCol.Text <> "" AndAlso ReplaceStr1(cmbTagValueCol.Text.ToString.Trim & "") <> myDataTable.Rows(0)("TagValueCol") & "" Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "TagValue Col", myDataTable.Rows(0)("TagValueCol") & "", ReplaceStr1(cmbTagValueCol.Text).Trim, String.Empty)
                    End If
                    If cmbDDataTable.Text <> "" AndAlso ReplaceStr1(cmbDDataTable.Text.Trim & "") <> myDataTable.Rows(0)("DigitalDataTable") & "" Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Digital Data Table", myDataTable.Rows(0)("DigitalDataTable") & "", ReplaceStr1(cmbDDataTable.Text).Trim, String.Empty)
                    End If
                    If cmbTagIdValueCol.Text <> "" AndAlso ReplaceStr1(cmbTagIdValueCol.Text.Trim & "") <> myDataTable.Rows(0)("TagIdValueCol") & "" Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Data TagId Col", myDataTable.Rows(0)("TagIdValueCol") & "", ReplaceStr1(cmbTagIdValueCol.Text).Trim, String.Empty)
                    End If
                    If cmbTagTable.Text <> "" AndAlso ReplaceStr1(cmbTagTable.Text.Trim & "") <> myDataTable.Rows(0)("TagTable") & "" Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Tag Table", myDataTable.Rows(0)("TagTable") & "", ReplaceStr1(cmbTagTable.Text).Trim, String.Empty)
                    End If
                    If cmbTagPathCol.Text <> "" AndAlso ReplaceStr1(cmbTagPathCol.Text.Trim & "") <> myDataTable.Rows(0)("TagPathCol") & "" Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "TagPath Col", myDataTable.Rows(0)("TagPathCol") & "", ReplaceStr1(cmbTagPathCol.Text).Trim, String.Empty)
                    End If
                    ' TagIdCol is compared as raw trimmed text without ReplaceStr1, while its
                    ' sibling columns are compared in their ReplaceStr1 form.
                    If cmbTagIdCol.Text <> "" AndAlso cmbTagIdCol.Text.Trim & "" <> myDataTable.Rows(0)("TagIdCol") & "" Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "TagId Col", myDataTable.Rows(0)("TagIdCol") & "", cmbTagIdCol.Text.Trim, String.Empty)
                    End If
                    If cmbUnitFilterCol.Text <> "" AndAlso ReplaceStr1(cmbUnitFilterCol.Text.Trim & "") <> myDataTable.Rows(0)("UnitFilterCol") & "" Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Unit Filter Col", myDataTable.Rows(0)("UnitFilterCol") & "", ReplaceStr1(cmbUnitFilterCol.Text).Trim, String.Empty)
                    End If
                    ' Product filter, custom query and source filter have no non-empty guard, so
                    ' clearing any of them is audited as a change to an empty value.
                    If ReplaceStr1(cmbProductFilterCol.Text.Trim & "") <> myDataTable.Rows(0)("ProductFilterCol") & "" Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Product Filter Col", myDataTable.Rows(0)("ProductFilterCol") & "", ReplaceStr1(cmbProductFilterCol.Text).Trim, String.Empty)
                    End If
                    If ReplaceStr1(txtCustomQuery.Text.Trim & "") <> myDataTable.Rows(0)("CustomQuery") & "" Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Custom Query", myDataTable.Rows(0)("CustomQuery") & "", ReplaceStr1(txtCustomQuery.Text).Trim, String.Empty)
                    End If

                    ' The index stored in PollSimilarDB is compared with the current selection.
                    ' Index 0 is logged as "Yes" and any other index as "No".
                    If cmbPollSimilarDB.SelectedIndex <> myDataTable.Rows(0)("PollSimilarDB") Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Query Similar DB", IIf(myDataTable.Rows(0)("PollSimilarDB") = 0, "Yes", "No"), IIf(cmbPollSimilarDB.SelectedIndex = 0, "Yes", "No"), String.Empty)
                    End If
                    ' The LogInterval code is compared as 'M' or 'S' and logged as "Minute" or
                    ' "Second".
                    If IIf(cmbLogInterval.SelectedIndex = 0, "M", "S").ToString <> myDataTable.Rows(0)("LogInterval") Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "LogInterval", IIf(myDataTable.Rows(0)("LogInterval") = "M", "Minute", "Second"), IIf(cmbLogInterval.SelectedIndex = 0, "Minute", "Second"), String.Empty)
                    End If

                    If ReplaceStr1(txtSourceFilter.Text.Trim & "") <> myDataTable.Rows(0)("SourceFilter") & "" Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Source Filter", myDataTable.Rows(0)("SourceFilter") & "", ReplaceStr1(txtSourceFilter.Text).Trim, String.Empty)
                    End If
                    ' The success message appears only on the path where the update reported one
                    ' affected row.
                    MsgBox("RECORD UPDATED SUCESSFULLY", MsgBoxStyle.Information)
                End If
            End If
            ' This runs after both branches whatever their outcome, including an insert that
            ' returned no id.
            frmtoolBar.SaveValidate()
            ' In mode "A" the form is cleared and focus returns to the alias box, ready for the
            ' next entry; in other modes the saved values stay on screen.
            If frmtoolBar.strMode = "A" Then
                ClearControls(Me)
                txtSQLAlias.Focus()
            End If
        Catch ex As Exception
            ' Any exception from validation, the SQLite helpers or the audit calls ends up here.
            ' Writes that completed before the exception are not undone.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
