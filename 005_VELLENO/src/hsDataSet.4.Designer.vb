Namespace VELLENO
Partial Public Class hsDataSet
    Inherits Global.System.Data.DataSet
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tablehealthFacility = CType(MyBase.Tables("healthFacility"),healthFacilityDataTable)
        If (initTable = true) Then
            If (Me.tablehealthFacility Is Nothing) = false Then
                Me.tablehealthFacility.InitVars
            End If
        End If
        Me.tableofficeName = CType(MyBase.Tables("officeName"),officeNameDataTable)
        If (initTable = true) Then
            If (Me.tableofficeName Is Nothing) = false Then
                Me.tableofficeName.InitVars
            End If
        End If
        Me.tableTable_1 = CType(MyBase.Tables("Table_1"),Table_1DataTable)
        If (initTable = true) Then
            If (Me.tableTable_1 Is Nothing) = false Then
                Me.tableTable_1.InitVars
            End If
        End If
        Me.tabledistrict = CType(MyBase.Tables("district"),districtDataTable)
        If (initTable = true) Then
            If (Me.tabledistrict Is Nothing) = false Then
                Me.tabledistrict.InitVars
            End If
        End If
        Me.tablehealthFacilityType = CType(MyBase.Tables("healthFacilityType"),healthFacilityTypeDataTable)
        If (initTable = true) Then
            If (Me.tablehealthFacilityType Is Nothing) = false Then
                Me.tablehealthFacilityType.InitVars
            End If
        End If
        Me.tablehealthFacilityDetails = CType(MyBase.Tables("healthFacilityDetails"),healthFacilityDetailsDataTable)
        If (initTable = true) Then
            If (Me.tablehealthFacilityDetails Is Nothing) = false Then
                Me.tablehealthFacilityDetails.InitVars
            End If
        End If
        Me.tablegroupName = CType(MyBase.Tables("groupName"),groupNameDataTable)
        If (initTable = true) Then
            If (Me.tablegroupName Is Nothing) = false Then
                Me.tablegroupName.InitVars
            End If
        End If
        Me.tabledonors = CType(MyBase.Tables("donors"),donorsDataTable)
        If (initTable = true) Then
            If (Me.tabledonors Is Nothing) = false Then
                Me.tabledonors.InitVars
            End If
        End If
        Me.tablefiscalYear = CType(MyBase.Tables("fiscalYear"),fiscalYearDataTable)
        If (initTable = true) Then
            If (Me.tablefiscalYear Is Nothing) = false Then
                Me.tablefiscalYear.InitVars
            End If
        End If
        Me.tablefiscalYear1 = CType(MyBase.Tables("fiscalYear1"),fiscalYear1DataTable)
        If (initTable = true) Then
            If (Me.tablefiscalYear1 Is Nothing) = false Then
                Me.tablefiscalYear1.InitVars
            End If
        End If
        Me.tablefiscalYear2 = CType(MyBase.Tables("fiscalYear2"),fiscalYear2DataTable)
        If (initTable = true) Then
            If (Me.tablefiscalYear2 Is Nothing) = false Then
                Me.tablefiscalYear2.InitVars
            End If
        End If
        Me.tablefiscalYear3 = CType(MyBase.Tables("fiscalYear3"),fiscalYear3DataTable)
        If (initTable = true) Then
            If (Me.tablefiscalYear3 Is Nothing) = false Then
                Me.tablefiscalYear3.InitVars
            End If
        End If
        Me.tablehealthFacilityDetails1 = CType(MyBase.Tables("healthFacilityDetails1"),healthFacilityDetails1DataTable)
        If (initTable = true) Then
            If (Me.tablehealthFacilityDetails1 Is Nothing) = false Then
                Me.tablehealthFacilityDetails1.InitVars
            End If
        End If
        Me.tablegroupDetails = CType(MyBase.Tables("groupDetails"),groupDetailsDataTable)
        If (initTable = true) Then
            If (Me.tablegroupDetails Is Nothing) = false Then
                Me.tablegroupDetails.InitVars
            End If
        End If
        Me.tablegroupDetails1 = CType(MyBase.Tables("groupDetails1"),groupDetails1DataTable)
        If (initTable = true) Then
            If (Me.tablegroupDetails1 Is Nothing) = false Then
                Me.tablegroupDetails1.InitVars
            End If
        End If
        Me.tableitemReceivedPersonDetails = CType(MyBase.Tables("itemReceivedPersonDetails"),itemReceivedPersonDetailsDataTable)
        If (initTable = true) Then
            If (Me.tableitemReceivedPersonDetails Is Nothing) = false Then
                Me.tableitemReceivedPersonDetails.InitVars
            End If
        End If
        Me.tableitemDisposed = CType(MyBase.Tables("itemDisposed"),itemDisposedDataTable)
        If (initTable = true) Then
            If (Me.tableitemDisposed Is Nothing) = false Then
                Me.tableitemDisposed.InitVars
            End If
        End If
        Me.tablehealthFacilityDetails2 = CType(MyBase.Tables("healthFacilityDetails2"),healthFacilityDetails2DataTable)
        If (initTable = true) Then
            If (Me.tablehealthFacilityDetails2 Is Nothing) = false Then
                Me.tablehealthFacilityDetails2.InitVars
            End If
        End If
        Me.tablehealthFacilityDetails3 = CType(MyBase.Tables("healthFacilityDetails3"),healthFacilityDetails3DataTable)
        If (initTable = true) Then
            If (Me.tablehealthFacilityDetails3 Is Nothing) = false Then
                Me.tablehealthFacilityDetails3.InitVars
            End If
        End If
        Me.tableitemIssued = CType(MyBase.Tables("itemIssued"),itemIssuedDataTable)
        If (initTable = true) Then
            If (Me.tableitemIssued Is Nothing) = false Then
                Me.tableitemIssued.InitVars
            End If
        End If
        Me.tableitemIssuedDetails = CType(MyBase.Tables("itemIssuedDetails"),itemIssuedDetailsDataTable)
        If (initTable = true) Then
            If (Me.tableitemIssuedDetails Is Nothing) = false Then
                Me.tableitemIssuedDetails.InitVars
            End If
        End If
        Me.tableopeningBalance = CType(MyBase.Tables("openingBalance"),openingBalanceDataTable)
        If (initTable = true) Then
            If (Me.tableopeningBalance Is Nothing) = false Then
                Me.tableopeningBalance.InitVars
            End If
        End If
        Me.tableopeningBalance1 = CType(MyBase.Tables("openingBalance1"),openingBalance1DataTable)
        If (initTable = true) Then
            If (Me.tableopeningBalance1 Is Nothing) = false Then
                Me.tableopeningBalance1.InitVars
            End If
        End If
        Me.tablegroupDetails2 = CType(MyBase.Tables("groupDetails2"),groupDetails2DataTable)
        If (initTable = true) Then
            If (Me.tablegroupDetails2 Is Nothing) = false Then
                Me.tablegroupDetails2.InitVars
            End If
        End If
        Me.tableitemReceived = CType(MyBase.Tables("itemReceived"),itemReceivedDataTable)
        If (initTable = true) Then
            If (Me.tableitemReceived Is Nothing) = false Then
                Me.tableitemReceived.InitVars
            End If
        End If
        Me.tableitemReceivedDetails = CType(MyBase.Tables("itemReceivedDetails"),itemReceivedDetailsDataTable)
        If (initTable = true) Then
            If (Me.tableitemReceivedDetails Is Nothing) = false Then
                Me.tableitemReceivedDetails.InitVars
            End If
        End If
        Me.tableitemDisposed1 = CType(MyBase.Tables("itemDisposed1"),itemDisposed1DataTable)
        If (initTable = true) Then
            If (Me.tableitemDisposed1 Is Nothing) = false Then
                Me.tableitemDisposed1.InitVars
            End If
        End If
        Me.tableitemDisposeDetails = CType(MyBase.Tables("itemDisposeDetails"),itemDisposeDetailsDataTable)
        If (initTable = true) Then
            If (Me.tableitemDisposeDetails Is Nothing) = false Then
                Me.tableitemDisposeDetails.InitVars
            End If
        End If
        Me.tablebackupstatus = CType(MyBase.Tables("backupstatus"),backupstatusDataTable)
        If (initTable = true) Then
            If (Me.tablebackupstatus Is Nothing) = false Then
                Me.tablebackupstatus.InitVars
            End If
        End If
        Me.tableDataTable1 = CType(MyBase.Tables("DataTable1"),DataTable1DataTable)
        If (initTable = true) Then
            If (Me.tableDataTable1 Is Nothing) = false Then
                Me.tableDataTable1.InitVars
            End If
        End If
        Me.tableitemReceivedDetails1 = CType(MyBase.Tables("itemReceivedDetails1"),itemReceivedDetails1DataTable)
        If (initTable = true) Then
            If (Me.tableitemReceivedDetails1 Is Nothing) = false Then
                Me.tableitemReceivedDetails1.InitVars
            End If
        End If
        Me.tableDataTable2 = CType(MyBase.Tables("DataTable2"),DataTable2DataTable)
        If (initTable = true) Then
            If (Me.tableDataTable2 Is Nothing) = false Then
                Me.tableDataTable2.InitVars
            End If
        End If
        Me.tablecurrentDistrict = CType(MyBase.Tables("currentDistrict"),currentDistrictDataTable)
        If (initTable = true) Then
            If (Me.tablecurrentDistrict Is Nothing) = false Then
                Me.tablecurrentDistrict.InitVars
            End If
        End If
        Me.tablecurrentDistrict1 = CType(MyBase.Tables("currentDistrict1"),currentDistrict1DataTable)
        If (initTable = true) Then
            If (Me.tablecurrentDistrict1 Is Nothing) = false Then
                Me.tablecurrentDistrict1.InitVars
            End If
        End If
        Me.tablepersonaldetails = CType(MyBase.Tables("personaldetails"),personaldetailsDataTable)
        If (initTable = true) Then
            If (Me.tablepersonaldetails Is Nothing) = false Then
                Me.tablepersonaldetails.InitVars
            End If
        End If
        Me.tableitemIssuedPositionDetails = CType(MyBase.Tables("itemIssuedPositionDetails"),itemIssuedPositionDetailsDataTable)
        If (initTable = true) Then
            If (Me.tableitemIssuedPositionDetails Is Nothing) = false Then
                Me.tableitemIssuedPositionDetails.InitVars
            End If
        End If
        Me.tableitemReceivedDetails2 = CType(MyBase.Tables("itemReceivedDetails2"),itemReceivedDetails2DataTable)
        If (initTable = true) Then
            If (Me.tableitemReceivedDetails2 Is Nothing) = false Then
                Me.tableitemReceivedDetails2.InitVars
            End If
        End If
        Me.tablegroupDetails3 = CType(MyBase.Tables("groupDetails3"),groupDetails3DataTable)
        If (initTable = true) Then
            If (Me.tablegroupDetails3 Is Nothing) = false Then
                Me.tablegroupDetails3.InitVars
            End If
        End If
        Me.tableitemPurchase = CType(MyBase.Tables("itemPurchase"),itemPurchaseDataTable)
        If (initTable = true) Then
            If (Me.tableitemPurchase Is Nothing) = false Then
                Me.tableitemPurchase.InitVars
            End If
        End If
        Me.tableitemPurchaseDetails = CType(MyBase.Tables("itemPurchaseDetails"),itemPurchaseDetailsDataTable)
        If (initTable = true) Then
            If (Me.tableitemPurchaseDetails Is Nothing) = false Then
                Me.tableitemPurchaseDetails.InitVars
            End If
        End If
        Me.tableitemExpire = CType(MyBase.Tables("itemExpire"),itemExpireDataTable)
        If (initTable = true) Then
            If (Me.tableitemExpire Is Nothing) = false Then
                Me.tableitemExpire.InitVars
            End If
        End If
        Me.tableitemExpireDetails = CType(MyBase.Tables("itemExpireDetails"),itemExpireDetailsDataTable)
        If (initTable = true) Then
            If (Me.tableitemExpireDetails Is Nothing) = false Then
                Me.tableitemExpireDetails.InitVars
            End If
        End If
        Me.tableDataTable3 = CType(MyBase.Tables("DataTable3"),DataTable3DataTable)
        If (initTable = true) Then
            If (Me.tableDataTable3 Is Nothing) = false Then
                Me.tableDataTable3.InitVars
            End If
        End If
        Me.tablemagfaram = CType(MyBase.Tables("magfaram"),magfaramDataTable)
        If (initTable = true) Then
            If (Me.tablemagfaram Is Nothing) = false Then
                Me.tablemagfaram.InitVars
            End If
        End If
        Me.tablemagfaramdetails = CType(MyBase.Tables("magfaramdetails"),magfaramdetailsDataTable)
        If (initTable = true) Then
            If (Me.tablemagfaramdetails Is Nothing) = false Then
                Me.tablemagfaramdetails.InitVars
            End If
        End If
        Me.tablemagfaramPersonalDetails = CType(MyBase.Tables("magfaramPersonalDetails"),magfaramPersonalDetailsDataTable)
        If (initTable = true) Then
            If (Me.tablemagfaramPersonalDetails Is Nothing) = false Then
                Me.tablemagfaramPersonalDetails.InitVars
            End If
        End If
        Me.tablemonth = CType(MyBase.Tables("month"),monthDataTable)
        If (initTable = true) Then
            If (Me.tablemonth Is Nothing) = false Then
                Me.tablemonth.InitVars
            End If
        End If
        Me.tablemonth1 = CType(MyBase.Tables("month1"),month1DataTable)
        If (initTable = true) Then
            If (Me.tablemonth1 Is Nothing) = false Then
                Me.tablemonth1.InitVars
            End If
        End If
        Me.tableunitrate = CType(MyBase.Tables("unitrate"),unitrateDataTable)
        If (initTable = true) Then
            If (Me.tableunitrate Is Nothing) = false Then
                Me.tableunitrate.InitVars
            End If
        End If
        Me.relationFK_healthFacilityDetails_district = Me.Relations("FK_healthFacilityDetails_district")
        Me.relationFK_healthFacilityDetails_district1 = Me.Relations("FK_healthFacilityDetails_district1")
        Me.relationFK_healthFacilityDetails_district2 = Me.Relations("FK_healthFacilityDetails_district2")
        Me.relationFK_healthFacilityDetails_district3 = Me.Relations("FK_healthFacilityDetails_district3")
        Me.relationFK_itemIssued_district = Me.Relations("FK_itemIssued_district")
        Me.relationFK_openingBalance_groupDetails = Me.Relations("FK_openingBalance_groupDetails")
        Me.relationFK_itemReceivedPersonDetails_itemReceived = Me.Relations("FK_itemReceivedPersonDetails_itemReceived")
        Me.relationFK_itemIssuedPositionDetails_itemIssued = Me.Relations("FK_itemIssuedPositionDetails_itemIssued")
        Me.relationFK_itemIssuedDetails_itemIssued = Me.Relations("FK_itemIssuedDetails_itemIssued")
        Me.relationFK_itemIssued_fiscalYear = Me.Relations("FK_itemIssued_fiscalYear")
        Me.relationFK_itemIssued_fiscalYear1 = Me.Relations("FK_itemIssued_fiscalYear1")
        Me.relationFK_itemIssued_fiscalYear2 = Me.Relations("FK_itemIssued_fiscalYear2")
        Me.relationFK_itemIssued_fiscalYear3 = Me.Relations("FK_itemIssued_fiscalYear3")
        Me.relationFK_itemIssued_healthFacilityDetails = Me.Relations("FK_itemIssued_healthFacilityDetails")
        Me.relationFK_itemIssued_healthFacilityDetails1 = Me.Relations("FK_itemIssued_healthFacilityDetails1")
        Me.relationFK_itemIssued_healthFacilityDetails2 = Me.Relations("FK_itemIssued_healthFacilityDetails2")
        Me.relationFK_itemIssued_healthFacilityDetails3 = Me.Relations("FK_itemIssued_healthFacilityDetails3")
        Me.relationFK_itemIssued_healthFacilityType = Me.Relations("FK_itemIssued_healthFacilityType")
        Me.relationFK_itemDisposeDetails_itemDisposed = Me.Relations("FK_itemDisposeDetails_itemDisposed")
        Me.relationFK_itemDisposed_fiscalYear = Me.Relations("FK_itemDisposed_fiscalYear")
        Me.relationFK_itemDisposed_fiscalYear1 = Me.Relations("FK_itemDisposed_fiscalYear1")
        Me.relationFK_itemDisposed_fiscalYear2 = Me.Relations("FK_itemDisposed_fiscalYear2")
        Me.relationFK_itemDisposed_fiscalYear3 = Me.Relations("FK_itemDisposed_fiscalYear3")
        Me.relationFK_itemReceivedDetails_itemReceived = Me.Relations("FK_itemReceivedDetails_itemReceived")
        Me.relationFK_itemReceivedDetails_itemReceived1 = Me.Relations("FK_itemReceivedDetails_itemReceived1")
        Me.relationFK_itemReceived_donors = Me.Relations("FK_itemReceived_donors")
        Me.relationFK_itemReceived_fiscalYear = Me.Relations("FK_itemReceived_fiscalYear")
        Me.relationFK_itemReceived_fiscalYear1 = Me.Relations("FK_itemReceived_fiscalYear1")
        Me.relationFK_itemReceived_fiscalYear2 = Me.Relations("FK_itemReceived_fiscalYear2")
        Me.relationFK_itemReceived_fiscalYear3 = Me.Relations("FK_itemReceived_fiscalYear3")
        Me.relationFK_openingBalance_groupDetails2 = Me.Relations("FK_openingBalance_groupDetails2")
        Me.relationFK_groupDetails_groupName = Me.Relations("FK_groupDetails_groupName")
        Me.relationFK_itemPurchase_donors = Me.Relations("FK_itemPurchase_donors")
        Me.relationFK_itemPurchase_fiscalYear = Me.Relations("FK_itemPurchase_fiscalYear")
        Me.relationFK_itemPurchase_fiscalYear1 = Me.Relations("FK_itemPurchase_fiscalYear1")
        Me.relationFK_itemPurchase_fiscalYear2 = Me.Relations("FK_itemPurchase_fiscalYear2")
        Me.relationFK_itemPurchase_fiscalYear3 = Me.Relations("FK_itemPurchase_fiscalYear3")
        Me.relationFK_itemExpire_fiscalYear = Me.Relations("FK_itemExpire_fiscalYear")
        Me.relationFK_itemExpire_fiscalYear1 = Me.Relations("FK_itemExpire_fiscalYear1")
        Me.relationFK_itemExpire_fiscalYear2 = Me.Relations("FK_itemExpire_fiscalYear2")
        Me.relationFK_itemExpire_fiscalYear3 = Me.Relations("FK_itemExpire_fiscalYear3")
        Me.relationFK_itemExpireDetails_itemExpire = Me.Relations("FK_itemExpireDetails_itemExpire")
        Me.relationFK_itemExpireDetails_openingBalance = Me.Relations("FK_itemExpireDetails_openingBalance")
        Me.relationFK_openingBalance_groupDetails4 = Me.Relations("FK_openingBalance_groupDetails4")
        Me.relationFK_groupDetails_groupName1 = Me.Relations("FK_groupDetails_groupName1")
        Me.relationFK_itemReceivedDetails_groupDetails2 = Me.Relations("FK_itemReceivedDetails_groupDetails2")
        Me.relationFK_itemReceivedDetails_groupDetails3 = Me.Relations("FK_itemReceivedDetails_groupDetails3")
        Me.relationFK_itemIssuedDetails_healthFacilityDetails1 = Me.Relations("FK_itemIssuedDetails_healthFacilityDetails1")
        Me.relationFK_itemDisposeDetails_groupDetails1 = Me.Relations("FK_itemDisposeDetails_groupDetails1")
        Me.relationFK_itemDisposeDetails_itemDisposed1 = Me.Relations("FK_itemDisposeDetails_itemDisposed1")
        Me.relationFK_itemPurchaseDetails_itemPurchase = Me.Relations("FK_itemPurchaseDetails_itemPurchase")
        Me.relationFK_itemPurchaseDetails_openingBalance = Me.Relations("FK_itemPurchaseDetails_openingBalance")
        Me.relationFK_openingBalance_groupDetails7 = Me.Relations("FK_openingBalance_groupDetails7")
        Me.relationFK_magfaram_district = Me.Relations("FK_magfaram_district")
        Me.relationFK_magfaram_fiscalYear = Me.Relations("FK_magfaram_fiscalYear")
        Me.relationFK_magfaram_fiscalYear1 = Me.Relations("FK_magfaram_fiscalYear1")
        Me.relationFK_magfaram_fiscalYear2 = Me.Relations("FK_magfaram_fiscalYear2")
        Me.relationFK_magfaram_fiscalYear3 = Me.Relations("FK_magfaram_fiscalYear3")
        Me.relationFK_magfaram_healthFacilityDetails = Me.Relations("FK_magfaram_healthFacilityDetails")
        Me.relationFK_magfaram_healthFacilityDetails1 = Me.Relations("FK_magfaram_healthFacilityDetails1")
        Me.relationFK_magfaram_healthFacilityDetails2 = Me.Relations("FK_magfaram_healthFacilityDetails2")
        Me.relationFK_magfaram_healthFacilityDetails3 = Me.Relations("FK_magfaram_healthFacilityDetails3")
        Me.relationFK_magfaram_healthFacilityType = Me.Relations("FK_magfaram_healthFacilityType")
        Me.relationFK_magfaramdetails_magfaram = Me.Relations("FK_magfaramdetails_magfaram")
        Me.relationFK_magfaramdetails_openingBalance = Me.Relations("FK_magfaramdetails_openingBalance")
        Me.relationFK_magfaramdetails_openingBalance1 = Me.Relations("FK_magfaramdetails_openingBalance1")
        Me.relationFK_openingBalance_groupDetails8 = Me.Relations("FK_openingBalance_groupDetails8")
        Me.relationFK_itemPurchaseDetails_openingBalance1 = Me.Relations("FK_itemPurchaseDetails_openingBalance1")
        Me.relationFK_openingBalance_groupDetails6 = Me.Relations("FK_openingBalance_groupDetails6")
        Me.relationFK_openingBalance_fiscalYear3 = Me.Relations("FK_openingBalance_fiscalYear3")
        Me.relationFK_openingBalance_fiscalYear2 = Me.Relations("FK_openingBalance_fiscalYear2")
        Me.relationFK_openingBalance_fiscalYear1 = Me.Relations("FK_openingBalance_fiscalYear1")
        Me.relationFK_openingBalance_fiscalYear = Me.Relations("FK_openingBalance_fiscalYear")
        Me.relationFK_itemReceivedDetails_groupDetails1 = Me.Relations("FK_itemReceivedDetails_groupDetails1")
        Me.relationFK_itemDisposeDetails_groupDetails = Me.Relations("FK_itemDisposeDetails_groupDetails")
        Me.relationFK_itemReceivedDetails_groupDetails = Me.Relations("FK_itemReceivedDetails_groupDetails")
        Me.relationFK_itemIssuedDetails_healthFacilityDetails = Me.Relations("FK_itemIssuedDetails_healthFacilityDetails")
        Me.relationFK_openingBalance_groupDetails5 = Me.Relations("FK_openingBalance_groupDetails5")
        Me.relationFK_itemExpireDetails_openingBalance1 = Me.Relations("FK_itemExpireDetails_openingBalance1")
        Me.relationFK_openingBalance_groupDetails3 = Me.Relations("FK_openingBalance_groupDetails3")
        Me.relationFK_openingBalance_groupDetails1 = Me.Relations("FK_openingBalance_groupDetails1")
        Me.relationFK_openingBalance_fiscalYear4 = Me.Relations("FK_openingBalance_fiscalYear4")
        Me.relationFK_openingBalance_fiscalYear5 = Me.Relations("FK_openingBalance_fiscalYear5")
        Me.relationFK_openingBalance_fiscalYear6 = Me.Relations("FK_openingBalance_fiscalYear6")
        Me.relationFK_openingBalance_fiscalYear7 = Me.Relations("FK_openingBalance_fiscalYear7")
        Me.relationFK_openingBalance_groupDetails9 = Me.Relations("FK_openingBalance_groupDetails9")
        Me.relationFK_openingBalance_groupDetails10 = Me.Relations("FK_openingBalance_groupDetails10")
        Me.relationFK_openingBalance_groupDetails11 = Me.Relations("FK_openingBalance_groupDetails11")
        Me.relationFK_groupDetails_groupName2 = Me.Relations("FK_groupDetails_groupName2")
    End Sub
    
End Class
End Namespace
