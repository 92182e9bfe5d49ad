' The master-data screens through their own toolbar, search form and navigation, opened from the main window.
Public Class MasterDataTests

    ''' <summary>
    ''' Gives the number of rows a query returns from the config database. The tests use it to check
    ''' what a screen wrote or removed.
    ''' </summary>
    Private Shared Function Count(ByVal strQuery As String) As Integer
        Return Rows(strQuery).Rows.Count
    End Function

    ''' <summary>
    ''' The config database is made once per run and shared by every test, so each test works on
    ''' rows with its own name prefix and filters its queries by it.
    ''' </summary>
    <Fact>
    Public Sub Groups_AddFindNavigateEditDelete()
        Using d As New Dialogs
            Dim frm As Groups = OpenFromMenu(Of Groups)(LogIn("admin", "admin"), "Groups")

            ' A click on the empty form runs none of the toolbar actions.
            ClickForm(frm)
            ' The message check must match a screen's text exactly: Groups and Units spell
            ' SUCESSFULLY, while SubGroups spells SUCCESSFULLY.
            Assert.Empty(d.Messages)

            ' All three groups share Sr.No 1 and are still saved, since only a repeated name or
            ' code is refused.
            For Each strName As String In {"GRP_NAV1", "GRP_NAV2", "GRP_NAV3"}
                frm.frmtoolBar.cmdAdd.PerformClick()
                frm.txtSrNo.Text = "1"
                frm.txtName.Text = strName
                frm.txtCode.Text = strName & "_C"
                frm.txtUnitDesc.Text = "group " & strName
                ' Image class index 1 is stored as Fa_IconClass 'fa fa-folder', which the count
                ' below checks together with GroupLevel 0 for a top-level group.
                frm.cmbImageClass.SelectedIndex = 1
                frm.frmtoolBar.cmdSave.PerformClick()
            Next
            Assert.Equal(3, d.Messages.Where(Function(m) m = "NEW RECORD SAVED SUCESSFULLY").Count())
            Assert.Equal(3, Count("SELECT GroupId FROM Groups WHERE GroupName LIKE 'GRP_NAV%' AND GroupLevel=0 AND Fa_IconClass='fa fa-folder'"))

            ' Find: the search form lists the matching groups; the picked one is shown.
            d.Handler = PickInSearch("GRP_NAV", 0)
            ' The search form is modal, so the Handler must be set before the click. The Dialogs
            ' timer then fills the filter and picks row 0 while the click waits. The form loads
            ' that record and goes to mode "E".
            frm.frmtoolBar.cmdFind.PerformClick()
            Assert.Equal("GRP_NAV1", frm.txtName.Text)
            Assert.Equal("E", frm.frmtoolBar.strMode)

            ' Next, Last, Previous and First walk the three matching groups in saved order. On the
            ' last one, Next is disabled.
            frm.frmtoolBar.cmdNext.PerformClick()
            Assert.Equal("GRP_NAV2", frm.txtName.Text)
            frm.frmtoolBar.cmdLast.PerformClick()
            Assert.Equal("GRP_NAV3", frm.txtName.Text)
            Assert.False(frm.frmtoolBar.cmdNext.Enabled)
            frm.frmtoolBar.cmdPrevious.PerformClick()
            Assert.Equal("GRP_NAV2", frm.txtName.Text)
            frm.frmtoolBar.cmdFirst.PerformClick()
            Assert.Equal("GRP_NAV1", frm.txtName.Text)

            ' Edit.
            frm.txtName.Text = "GRP_NAV1_EDITED"
            ' Because the screen is in mode "E", the save updates the loaded group instead of
            ' adding one.
            frm.frmtoolBar.cmdSave.PerformClick()
            Assert.Contains("RECORD UPDATED SUCESSFULLY", d.Messages)
            Assert.Equal(1, Count("SELECT GroupId FROM Groups WHERE GroupName='GRP_NAV1_EDITED'"))

            ' A second group of that name is refused.
            frm.frmtoolBar.cmdAdd.PerformClick()
            ' The Sr.No and code differ from the existing groups, but the name GRP_NAV2 repeats,
            ' which is enough for the save to be refused.
            frm.txtSrNo.Text = "2" : frm.txtName.Text = "GRP_NAV2" : frm.txtCode.Text = "X" : frm.cmbImageClass.SelectedIndex = 1
            frm.frmtoolBar.cmdSave.PerformClick()
            Assert.Contains("GROUP NAME OR GROUP CODE ALREADY EXIST", d.Messages)

            ' Delete after confirming.
            d.Handler = PickInSearch("GRP_NAV1_EDITED", 0)
            ' The record is found first so that Delete acts on it. The delete question is answered
            ' Yes, the Dialogs default.
            frm.frmtoolBar.cmdFind.PerformClick()
            frm.frmtoolBar.cmdDelete.PerformClick()
            Assert.Contains("RECORD TO DELETED SUCESSFULLY", d.Messages)
            Assert.Equal(0, Count("SELECT GroupId FROM Groups WHERE GroupName='GRP_NAV1_EDITED'"))
        End Using
    End Sub

    <Fact>
    Public Sub SubGroups_AddUnderAGroupFindEditDelete()
        Using d As New Dialogs
            Dim mdi As MDIParent1 = LogIn("admin", "admin")
            Dim frmGroups As Groups = OpenFromMenu(Of Groups)(mdi, "Groups")
            frmGroups.frmtoolBar.cmdAdd.PerformClick()
            frmGroups.txtSrNo.Text = "5" : frmGroups.txtName.Text = "PARENT_GRP" : frmGroups.txtCode.Text = "PG" : frmGroups.cmbImageClass.SelectedIndex = 2
            frmGroups.frmtoolBar.cmdSave.PerformClick()
            ' The new group's id becomes the parent for the subgroup and, further down, the
            ' expected ParentGroupId.
            Dim lngParent As Long = Rows("SELECT GroupId FROM Groups WHERE GroupName='PARENT_GRP'").Rows(0)(0)

            Dim frm As SubGroups = OpenFromMenu(Of SubGroups)(mdi, "SubGroups")
            ' Saving before Add, with no group chosen, is refused with the group-selection
            ' message.
            frm.frmtoolBar.cmdSave.PerformClick()
            Assert.Contains("PLEASE SELECT GROUP NAME FROM LIST", d.Messages)

            frm.frmtoolBar.cmdAdd.PerformClick()
            ' The combo's SelectedValue is the group id. It is saved as ParentGroupId, and the row
            ' gets GroupLevel 1.
            frm.cmbGroup.SelectedValue = lngParent
            frm.txtSrNo.Text = "1" : frm.txtName.Text = "SUB_GRP" : frm.txtCode.Text = "SG" : frm.cmbImageClass.SelectedIndex = 1
            frm.chkPartOfFolderName.Checked = True
            frm.frmtoolBar.cmdSave.PerformClick()
            Assert.Contains("NEW RECORD SAVED SUCCESSFULLY", d.Messages)
            Dim dt As DataTable = Rows("SELECT * FROM Groups WHERE GroupName='SUB_GRP'")
            Assert.Equal(1L, CLng(dt.Rows(0)("GroupLevel")))
            Assert.Equal(lngParent, CLng(dt.Rows(0)("ParentGroupId")))

            d.Handler = PickInSearch("SUB_GRP", 0)
            frm.frmtoolBar.cmdFind.PerformClick()
            Assert.Equal("SUB_GRP", frm.txtName.Text)
            frm.txtCode.Text = "SG2"
            frm.frmtoolBar.cmdSave.PerformClick()
            Assert.Contains("RECORD UPDATED SUCCESSFULLY", d.Messages)
            Assert.Equal("SG2", Rows("SELECT GroupCode FROM Groups WHERE GroupName='SUB_GRP'").Rows(0)(0))

            ' A delete answered No leaves the loaded record for the next save's comparison.
            d.Answer = DialogResult.No
            ' With Answer set to No, the delete question is refused and the record stays in the
            ' table.
            frm.frmtoolBar.cmdDelete.PerformClick()
            ' The answer is set back so the later delete is confirmed. The messages are cleared so
            ' that the next assert sees only what the save produces.
            d.Answer = DialogResult.Yes
            d.Messages.Clear()
            frm.txtCode.Text = "SG3"
            frm.frmtoolBar.cmdSave.PerformClick()
            ' Comparing the whole list shows that the save gave just the update message and no
            ' duplicate-name refusal.
            Assert.Equal({"RECORD UPDATED SUCCESSFULLY"}, d.Messages)

            frm.frmtoolBar.cmdDelete.PerformClick()
            Assert.Contains("RECORD TO DELETED SUCCESSFULLY", d.Messages)
            Assert.Equal(0, Count("SELECT GroupId FROM Groups WHERE GroupName='SUB_GRP'"))
        End Using
    End Sub

    <Fact>
    Public Sub Units_SubUnits_Products_AddFindEditDelete()
        Using d As New Dialogs
            Dim mdi As MDIParent1 = LogIn("admin", "admin")

            Dim frmUnits As Units = OpenFromMenu(Of Units)(mdi, "Units")
            ' Saving the empty screen stops at the first required field, the Sr.No.
            frmUnits.frmtoolBar.cmdSave.PerformClick()
            Assert.Contains("PLEASE ENTER EQUIPMENT / REACTOR SR.NO", d.Messages)
            frmUnits.frmtoolBar.cmdAdd.PerformClick()
            frmUnits.txtSrNo.Text = "1" : frmUnits.txtName.Text = "UNIT_T1" : frmUnits.txtCode.Text = "U1" : frmUnits.txtUnitDesc.Text = "reactor"
            frmUnits.frmtoolBar.cmdSave.PerformClick()
            Assert.Contains("NEW RECORD SAVED SUCESSFULLY", d.Messages)
            ' GroupLevel 0 marks a top-level unit. Its id becomes the parent for the sub-unit and
            ' the unit linked to the product.
            Dim lngUnit As Long = Rows("SELECT UnitId FROM Units WHERE UnitName='UNIT_T1' AND GroupLevel=0").Rows(0)(0)
            d.Handler = PickInSearch("UNIT_T1", 0)
            frmUnits.frmtoolBar.cmdFind.PerformClick()
            frmUnits.txtUnitDesc.Text = "reactor 1"
            frmUnits.frmtoolBar.cmdSave.PerformClick()
            Assert.Contains("RECORD UPDATED SUCESSFULLY", d.Messages)
            Assert.Equal("reactor 1", Rows("SELECT UnitDesc FROM Units WHERE UnitId=" & lngUnit).Rows(0)(0))

            Dim frmSub As Units_Sub = OpenFromMenu(Of Units_Sub)(mdi, "Units_Sub")
            frmSub.frmtoolBar.cmdAdd.PerformClick()
            ' The chosen unit is saved as the sub-unit's UnitGroupId, with GroupLevel 1.
            frmSub.cmbUnitGroup.SelectedValue = lngUnit
            frmSub.txtSrNo.Text = "1" : frmSub.txtName.Text = "SUBUNIT_T1" : frmSub.txtCode.Text = "SU1"
            frmSub.frmtoolBar.cmdSave.PerformClick()
            Dim dtSub As DataTable = Rows("SELECT * FROM Units WHERE UnitName='SUBUNIT_T1'")
            ' If the row is missing, the messages recorded so far are shown in the failure to
            ' explain why.
            Assert.True(dtSub.Rows.Count = 1, String.Join(" | ", d.Messages))
            Assert.Equal(1L, CLng(dtSub.Rows(0)("GroupLevel")))
            Assert.Equal(lngUnit, CLng(dtSub.Rows(0)("UnitGroupId")))
            d.Handler = PickInSearch("SUBUNIT_T1", 0)
            frmSub.frmtoolBar.cmdFind.PerformClick()
            Assert.Equal("SU1", frmSub.txtCode.Text)
            Assert.Equal(lngUnit, CLng(frmSub.cmbUnitGroup.SelectedValue))
            frmSub.frmtoolBar.cmdDelete.PerformClick()
            Assert.Equal(0, Count("SELECT UnitId FROM Units WHERE UnitName='SUBUNIT_T1'"))

            Dim frmProducts As Products = OpenFromMenu(Of Products)(mdi, "Products")
            frmProducts.frmtoolBar.cmdAdd.PerformClick()
            frmProducts.txtName.Text = "PROD_T1" : frmProducts.txtCode.Text = "P1"
            frmProducts.frmtoolBar.cmdSave.PerformClick()
            ' A product with no unit checked is refused.
            Assert.Contains("PLEASE SELECT ATLEAST ON UNIT", d.Messages)
            ' The list items are DataRowViews. The item whose UnitId equals the new unit's id is
            ' checked.
            For i As Integer = 0 To frmProducts.chkUnit.Items.Count - 1
                If CType(frmProducts.chkUnit.Items(i), DataRowView)("UnitId") = lngUnit Then frmProducts.chkUnit.SetItemChecked(i, True)
            Next
            frmProducts.frmtoolBar.cmdSave.PerformClick()
            Assert.True(Count("SELECT ProductId FROM Products WHERE ProductName='PROD_T1'") = 1, String.Join(" | ", d.Messages))
            ' UnitIds is held as text. With one unit checked it is just that id, for example "7"
            ' for unit 7.
            Assert.Equal(lngUnit.ToString, Rows("SELECT UnitIds FROM Products WHERE ProductName='PROD_T1'").Rows(0)(0))
            d.Handler = PickInSearch("PROD_T1", 0)
            frmProducts.frmtoolBar.cmdFind.PerformClick()
            Assert.Equal("P1", frmProducts.txtCode.Text)
            Assert.Equal(1, frmProducts.chkUnit.CheckedItems.Count)
            frmProducts.frmtoolBar.cmdDelete.PerformClick()
            Assert.Equal(0, Count("SELECT ProductId FROM Products WHERE ProductName='PROD_T1'"))

            ' The unit goes too (no report refers to it).
            frmUnits.Activate()
            ' The Handler is pointed at the unit's name again because it still holds the product
            ' search.
            d.Handler = PickInSearch("UNIT_T1", 0)
            frmUnits.frmtoolBar.cmdFind.PerformClick()
            frmUnits.frmtoolBar.cmdDelete.PerformClick()
            Assert.Equal(0, Count("SELECT UnitId FROM Units WHERE UnitId=" & lngUnit))
        End Using
    End Sub

    <Fact>
    Public Sub Products_NavigateShowsEachProductsUnits()
        Using d As New Dialogs
            ' These rows are written straight to the database, bypassing the screens, and
            ' InsertSQLLiteRecordQuery's result is kept as each new unit's id.
            Dim lngUnit1 As Long = InsertSQLLiteRecordQuery("INSERT INTO Units (UnitName, UnitCode, GroupLevel, UnitGroupId) VALUES ('NAV_U1', 'N1', 0, 0)", strConfigDBName, False)
            Dim lngUnit2 As Long = InsertSQLLiteRecordQuery("INSERT INTO Units (UnitName, UnitCode, GroupLevel, UnitGroupId) VALUES ('NAV_U2', 'N2', 0, 0)", strConfigDBName, False)
            ' Each entry is "name|UnitIds". NAV_C gets both ids joined by a comma; for unit ids 4
            ' and 5 that is "4,5".
            For Each strProduct As String In {"NAV_A|" & lngUnit1, "NAV_B|" & lngUnit2, "NAV_C|" & lngUnit1 & "," & lngUnit2}
                InsertSQLLiteRecordQuery("INSERT INTO Products (ProductName, ProductCode, UnitIds) VALUES ('" & strProduct.Split("|"c)(0) & "', 'N', '" & strProduct.Split("|"c)(1) & "')", strConfigDBName, False)
            Next
            Dim frm As Products = OpenFromMenu(Of Products)(LogIn("admin", "admin"), "Products")
            ' Joins the names of the checked units in list order, so checking both units gives
            ' "NAV_U1,NAV_U2".
            Dim fnUnits As Func(Of String) = Function() String.Join(",", frm.chkUnit.CheckedItems.Cast(Of DataRowView).Select(Function(r) r("UnitName")))
            d.Handler = PickInSearch("NAV_", 0)
            frm.frmtoolBar.cmdFind.PerformClick()
            ' After each move, the checked units must come from the shown product's UnitIds and
            ' not stay from the previous product.
            Assert.Equal({"NAV_A", "NAV_U1"}, {frm.txtName.Text, fnUnits()})
            frm.frmtoolBar.cmdNext.PerformClick()
            Assert.Equal({"NAV_B", "NAV_U2"}, {frm.txtName.Text, fnUnits()})
            frm.frmtoolBar.cmdNext.PerformClick()
            Assert.Equal({"NAV_C", "NAV_U1,NAV_U2"}, {frm.txtName.Text, fnUnits()})
            frm.Close()
        End Using
    End Sub

End Class
