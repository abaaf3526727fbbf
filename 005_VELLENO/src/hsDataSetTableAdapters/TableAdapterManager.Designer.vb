Option Strict Off
Option Explicit On

Namespace VELLENO.hsDataSetTableAdapters
    
    '''<summary>
    '''TableAdapterManager is used to coordinate TableAdapters in the dataset to enable Hierarchical Update scenarios
    '''</summary>
    <Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.ComponentModel.ToolboxItem(true),  _
     Global.System.ComponentModel.DesignerAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerDesigner, Microsoft.VSD"& _ 
        "esigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"),  _
     Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapterManager"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class TableAdapterManager
        Inherits Global.System.ComponentModel.Component
        
        Private _updateOrder As UpdateOrderOption
        
        Private _healthFacilityTableAdapter As healthFacilityTableAdapter
        
        Private _officeNameTableAdapter As officeNameTableAdapter
        
        Private _table_1TableAdapter As Table_1TableAdapter
        
        Private _districtTableAdapter As districtTableAdapter
        
        Private _healthFacilityTypeTableAdapter As healthFacilityTypeTableAdapter
        
        Private _healthFacilityDetailsTableAdapter As healthFacilityDetailsTableAdapter
        
        Private _groupNameTableAdapter As groupNameTableAdapter
        
        Private _donorsTableAdapter As donorsTableAdapter
        
        Private _fiscalYearTableAdapter As fiscalYearTableAdapter
        
        Private _fiscalYear1TableAdapter As fiscalYear1TableAdapter
        
        Private _fiscalYear2TableAdapter As fiscalYear2TableAdapter
        
        Private _fiscalYear3TableAdapter As fiscalYear3TableAdapter
        
        Private _healthFacilityDetails1TableAdapter As healthFacilityDetails1TableAdapter
        
        Private _groupDetailsTableAdapter As groupDetailsTableAdapter
        
        Private _groupDetails1TableAdapter As groupDetails1TableAdapter
        
        Private _itemReceivedPersonDetailsTableAdapter As itemReceivedPersonDetailsTableAdapter
        
        Private _itemDisposedTableAdapter As itemDisposedTableAdapter
        
        Private _healthFacilityDetails2TableAdapter As healthFacilityDetails2TableAdapter
        
        Private _healthFacilityDetails3TableAdapter As healthFacilityDetails3TableAdapter
        
        Private _itemIssuedTableAdapter As itemIssuedTableAdapter
        
        Private _itemIssuedDetailsTableAdapter As itemIssuedDetailsTableAdapter
        
        Private _openingBalanceTableAdapter As openingBalanceTableAdapter
        
        Private _openingBalance1TableAdapter As openingBalance1TableAdapter
        
        Private _groupDetails2TableAdapter As groupDetails2TableAdapter
        
        Private _itemReceivedTableAdapter As itemReceivedTableAdapter
        
        Private _itemReceivedDetailsTableAdapter As itemReceivedDetailsTableAdapter
        
        Private _itemDisposed1TableAdapter As itemDisposed1TableAdapter
        
        Private _itemDisposeDetailsTableAdapter As itemDisposeDetailsTableAdapter
        
        Private _backupstatusTableAdapter As backupstatusTableAdapter
        
        Private _dataTable1TableAdapter As DataTable1TableAdapter
        
        Private _itemReceivedDetails1TableAdapter As itemReceivedDetails1TableAdapter
        
        Private _dataTable2TableAdapter As DataTable2TableAdapter
        
        Private _currentDistrictTableAdapter As currentDistrictTableAdapter
        
        Private _currentDistrict1TableAdapter As currentDistrict1TableAdapter
        
        Private _personaldetailsTableAdapter As personaldetailsTableAdapter
        
        Private _itemIssuedPositionDetailsTableAdapter As itemIssuedPositionDetailsTableAdapter
        
        Private _itemReceivedDetails2TableAdapter As itemReceivedDetails2TableAdapter
        
        Private _groupDetails3TableAdapter As groupDetails3TableAdapter
        
        Private _itemPurchaseTableAdapter As itemPurchaseTableAdapter
        
        Private _itemPurchaseDetailsTableAdapter As itemPurchaseDetailsTableAdapter
        
        Private _itemExpireTableAdapter As itemExpireTableAdapter
        
        Private _itemExpireDetailsTableAdapter As itemExpireDetailsTableAdapter
        
        Private _dataTable3TableAdapter As DataTable3TableAdapter
        
        Private _magfaramTableAdapter As magfaramTableAdapter
        
        Private _magfaramdetailsTableAdapter As magfaramdetailsTableAdapter
        
        Private _magfaramPersonalDetailsTableAdapter As magfaramPersonalDetailsTableAdapter
        
        Private _monthTableAdapter As monthTableAdapter
        
        Private _month1TableAdapter As month1TableAdapter
        
        Private _unitrateTableAdapter As unitrateTableAdapter
        
        Private _backupDataSetBeforeUpdate As Boolean
        
        Private _connection As Global.System.Data.IDbConnection
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property UpdateOrder() As UpdateOrderOption
            Get
                Return Me._updateOrder
            End Get
            Set
                Me._updateOrder = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property healthFacilityTableAdapter() As healthFacilityTableAdapter
            Get
                Return Me._healthFacilityTableAdapter
            End Get
            Set
                Me._healthFacilityTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property officeNameTableAdapter() As officeNameTableAdapter
            Get
                Return Me._officeNameTableAdapter
            End Get
            Set
                Me._officeNameTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property Table_1TableAdapter() As Table_1TableAdapter
            Get
                Return Me._table_1TableAdapter
            End Get
            Set
                Me._table_1TableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property districtTableAdapter() As districtTableAdapter
            Get
                Return Me._districtTableAdapter
            End Get
            Set
                Me._districtTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property healthFacilityTypeTableAdapter() As healthFacilityTypeTableAdapter
            Get
                Return Me._healthFacilityTypeTableAdapter
            End Get
            Set
                Me._healthFacilityTypeTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property healthFacilityDetailsTableAdapter() As healthFacilityDetailsTableAdapter
            Get
                Return Me._healthFacilityDetailsTableAdapter
            End Get
            Set
                Me._healthFacilityDetailsTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property groupNameTableAdapter() As groupNameTableAdapter
            Get
                Return Me._groupNameTableAdapter
            End Get
            Set
                Me._groupNameTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property donorsTableAdapter() As donorsTableAdapter
            Get
                Return Me._donorsTableAdapter
            End Get
            Set
                Me._donorsTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property fiscalYearTableAdapter() As fiscalYearTableAdapter
            Get
                Return Me._fiscalYearTableAdapter
            End Get
            Set
                Me._fiscalYearTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property fiscalYear1TableAdapter() As fiscalYear1TableAdapter
            Get
                Return Me._fiscalYear1TableAdapter
            End Get
            Set
                Me._fiscalYear1TableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property fiscalYear2TableAdapter() As fiscalYear2TableAdapter
            Get
                Return Me._fiscalYear2TableAdapter
            End Get
            Set
                Me._fiscalYear2TableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property fiscalYear3TableAdapter() As fiscalYear3TableAdapter
            Get
                Return Me._fiscalYear3TableAdapter
            End Get
            Set
                Me._fiscalYear3TableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property healthFacilityDetails1TableAdapter() As healthFacilityDetails1TableAdapter
            Get
                Return Me._healthFacilityDetails1TableAdapter
            End Get
            Set
                Me._healthFacilityDetails1TableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property groupDetailsTableAdapter() As groupDetailsTableAdapter
            Get
                Return Me._groupDetailsTableAdapter
            End Get
            Set
                Me._groupDetailsTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property groupDetails1TableAdapter() As groupDetails1TableAdapter
            Get
                Return Me._groupDetails1TableAdapter
            End Get
            Set
                Me._groupDetails1TableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property itemReceivedPersonDetailsTableAdapter() As itemReceivedPersonDetailsTableAdapter
            Get
                Return Me._itemReceivedPersonDetailsTableAdapter
            End Get
            Set
                Me._itemReceivedPersonDetailsTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property itemDisposedTableAdapter() As itemDisposedTableAdapter
            Get
                Return Me._itemDisposedTableAdapter
            End Get
            Set
                Me._itemDisposedTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property healthFacilityDetails2TableAdapter() As healthFacilityDetails2TableAdapter
            Get
                Return Me._healthFacilityDetails2TableAdapter
            End Get
            Set
                Me._healthFacilityDetails2TableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property healthFacilityDetails3TableAdapter() As healthFacilityDetails3TableAdapter
            Get
                Return Me._healthFacilityDetails3TableAdapter
            End Get
            Set
                Me._healthFacilityDetails3TableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property itemIssuedTableAdapter() As itemIssuedTableAdapter
            Get
                Return Me._itemIssuedTableAdapter
            End Get
            Set
                Me._itemIssuedTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property itemIssuedDetailsTableAdapter() As itemIssuedDetailsTableAdapter
            Get
                Return Me._itemIssuedDetailsTableAdapter
            End Get
            Set
                Me._itemIssuedDetailsTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property openingBalanceTableAdapter() As openingBalanceTableAdapter
            Get
                Return Me._openingBalanceTableAdapter
            End Get
            Set
                Me._openingBalanceTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property openingBalance1TableAdapter() As openingBalance1TableAdapter
            Get
                Return Me._openingBalance1TableAdapter
            End Get
            Set
                Me._openingBalance1TableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property groupDetails2TableAdapter() As groupDetails2TableAdapter
            Get
                Return Me._groupDetails2TableAdapter
            End Get
            Set
                Me._groupDetails2TableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property itemReceivedTableAdapter() As itemReceivedTableAdapter
            Get
                Return Me._itemReceivedTableAdapter
            End Get
            Set
                Me._itemReceivedTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property itemReceivedDetailsTableAdapter() As itemReceivedDetailsTableAdapter
            Get
                Return Me._itemReceivedDetailsTableAdapter
            End Get
            Set
                Me._itemReceivedDetailsTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property itemDisposed1TableAdapter() As itemDisposed1TableAdapter
            Get
                Return Me._itemDisposed1TableAdapter
            End Get
            Set
                Me._itemDisposed1TableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property itemDisposeDetailsTableAdapter() As itemDisposeDetailsTableAdapter
            Get
                Return Me._itemDisposeDetailsTableAdapter
            End Get
            Set
                Me._itemDisposeDetailsTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property backupstatusTableAdapter() As backupstatusTableAdapter
            Get
                Return Me._backupstatusTableAdapter
            End Get
            Set
                Me._backupstatusTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property DataTable1TableAdapter() As DataTable1TableAdapter
            Get
                Return Me._dataTable1TableAdapter
            End Get
            Set
                Me._dataTable1TableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property itemReceivedDetails1TableAdapter() As itemReceivedDetails1TableAdapter
            Get
                Return Me._itemReceivedDetails1TableAdapter
            End Get
            Set
                Me._itemReceivedDetails1TableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property DataTable2TableAdapter() As DataTable2TableAdapter
            Get
                Return Me._dataTable2TableAdapter
            End Get
            Set
                Me._dataTable2TableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property currentDistrictTableAdapter() As currentDistrictTableAdapter
            Get
                Return Me._currentDistrictTableAdapter
            End Get
            Set
                Me._currentDistrictTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property currentDistrict1TableAdapter() As currentDistrict1TableAdapter
            Get
                Return Me._currentDistrict1TableAdapter
            End Get
            Set
                Me._currentDistrict1TableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property personaldetailsTableAdapter() As personaldetailsTableAdapter
            Get
                Return Me._personaldetailsTableAdapter
            End Get
            Set
                Me._personaldetailsTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property itemIssuedPositionDetailsTableAdapter() As itemIssuedPositionDetailsTableAdapter
            Get
                Return Me._itemIssuedPositionDetailsTableAdapter
            End Get
            Set
                Me._itemIssuedPositionDetailsTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property itemReceivedDetails2TableAdapter() As itemReceivedDetails2TableAdapter
            Get
                Return Me._itemReceivedDetails2TableAdapter
            End Get
            Set
                Me._itemReceivedDetails2TableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property groupDetails3TableAdapter() As groupDetails3TableAdapter
            Get
                Return Me._groupDetails3TableAdapter
            End Get
            Set
                Me._groupDetails3TableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property itemPurchaseTableAdapter() As itemPurchaseTableAdapter
            Get
                Return Me._itemPurchaseTableAdapter
            End Get
            Set
                Me._itemPurchaseTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property itemPurchaseDetailsTableAdapter() As itemPurchaseDetailsTableAdapter
            Get
                Return Me._itemPurchaseDetailsTableAdapter
            End Get
            Set
                Me._itemPurchaseDetailsTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property itemExpireTableAdapter() As itemExpireTableAdapter
            Get
                Return Me._itemExpireTableAdapter
            End Get
            Set
                Me._itemExpireTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property itemExpireDetailsTableAdapter() As itemExpireDetailsTableAdapter
            Get
                Return Me._itemExpireDetailsTableAdapter
            End Get
            Set
                Me._itemExpireDetailsTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property DataTable3TableAdapter() As DataTable3TableAdapter
            Get
                Return Me._dataTable3TableAdapter
            End Get
            Set
                Me._dataTable3TableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property magfaramTableAdapter() As magfaramTableAdapter
            Get
                Return Me._magfaramTableAdapter
            End Get
            Set
                Me._magfaramTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property magfaramdetailsTableAdapter() As magfaramdetailsTableAdapter
            Get
                Return Me._magfaramdetailsTableAdapter
            End Get
            Set
                Me._magfaramdetailsTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property magfaramPersonalDetailsTableAdapter() As magfaramPersonalDetailsTableAdapter
            Get
                Return Me._magfaramPersonalDetailsTableAdapter
            End Get
            Set
                Me._magfaramPersonalDetailsTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property monthTableAdapter() As monthTableAdapter
            Get
                Return Me._monthTableAdapter
            End Get
            Set
                Me._monthTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property month1TableAdapter() As month1TableAdapter
            Get
                Return Me._month1TableAdapter
            End Get
            Set
                Me._month1TableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.EditorAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterManagerPropertyEditor, Microso"& _ 
            "ft.VSDesigner, Version=8.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"& _ 
            "", "System.Drawing.Design.UITypeEditor")>  _
        Public Property unitrateTableAdapter() As unitrateTableAdapter
            Get
                Return Me._unitrateTableAdapter
            End Get
            Set
                Me._unitrateTableAdapter = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property BackupDataSetBeforeUpdate() As Boolean
            Get
                Return Me._backupDataSetBeforeUpdate
            End Get
            Set
                Me._backupDataSetBeforeUpdate = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public Property Connection() As Global.System.Data.IDbConnection
            Get
                If (Not (Me._connection) Is Nothing) Then
                    Return Me._connection
                End If
                If ((Not (Me._officeNameTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._officeNameTableAdapter.Connection) Is Nothing)) Then
                    Return Me._officeNameTableAdapter.Connection
                End If
                If ((Not (Me._table_1TableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._table_1TableAdapter.Connection) Is Nothing)) Then
                    Return Me._table_1TableAdapter.Connection
                End If
                If ((Not (Me._districtTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._districtTableAdapter.Connection) Is Nothing)) Then
                    Return Me._districtTableAdapter.Connection
                End If
                If ((Not (Me._healthFacilityTypeTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._healthFacilityTypeTableAdapter.Connection) Is Nothing)) Then
                    Return Me._healthFacilityTypeTableAdapter.Connection
                End If
                If ((Not (Me._healthFacilityDetailsTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._healthFacilityDetailsTableAdapter.Connection) Is Nothing)) Then
                    Return Me._healthFacilityDetailsTableAdapter.Connection
                End If
                If ((Not (Me._groupNameTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._groupNameTableAdapter.Connection) Is Nothing)) Then
                    Return Me._groupNameTableAdapter.Connection
                End If
                If ((Not (Me._donorsTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._donorsTableAdapter.Connection) Is Nothing)) Then
                    Return Me._donorsTableAdapter.Connection
                End If
                If ((Not (Me._fiscalYearTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._fiscalYearTableAdapter.Connection) Is Nothing)) Then
                    Return Me._fiscalYearTableAdapter.Connection
                End If
                If ((Not (Me._healthFacilityDetails1TableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._healthFacilityDetails1TableAdapter.Connection) Is Nothing)) Then
                    Return Me._healthFacilityDetails1TableAdapter.Connection
                End If
                If ((Not (Me._groupDetailsTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._groupDetailsTableAdapter.Connection) Is Nothing)) Then
                    Return Me._groupDetailsTableAdapter.Connection
                End If
                If ((Not (Me._groupDetails1TableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._groupDetails1TableAdapter.Connection) Is Nothing)) Then
                    Return Me._groupDetails1TableAdapter.Connection
                End If
                If ((Not (Me._itemReceivedPersonDetailsTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._itemReceivedPersonDetailsTableAdapter.Connection) Is Nothing)) Then
                    Return Me._itemReceivedPersonDetailsTableAdapter.Connection
                End If
                If ((Not (Me._itemDisposedTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._itemDisposedTableAdapter.Connection) Is Nothing)) Then
                    Return Me._itemDisposedTableAdapter.Connection
                End If
                If ((Not (Me._healthFacilityDetails2TableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._healthFacilityDetails2TableAdapter.Connection) Is Nothing)) Then
                    Return Me._healthFacilityDetails2TableAdapter.Connection
                End If
                If ((Not (Me._healthFacilityDetails3TableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._healthFacilityDetails3TableAdapter.Connection) Is Nothing)) Then
                    Return Me._healthFacilityDetails3TableAdapter.Connection
                End If
                If ((Not (Me._itemIssuedTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._itemIssuedTableAdapter.Connection) Is Nothing)) Then
                    Return Me._itemIssuedTableAdapter.Connection
                End If
                If ((Not (Me._itemIssuedDetailsTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._itemIssuedDetailsTableAdapter.Connection) Is Nothing)) Then
                    Return Me._itemIssuedDetailsTableAdapter.Connection
                End If
                If ((Not (Me._openingBalanceTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._openingBalanceTableAdapter.Connection) Is Nothing)) Then
                    Return Me._openingBalanceTableAdapter.Connection
                End If
                If ((Not (Me._openingBalance1TableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._openingBalance1TableAdapter.Connection) Is Nothing)) Then
                    Return Me._openingBalance1TableAdapter.Connection
                End If
                If ((Not (Me._itemReceivedTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._itemReceivedTableAdapter.Connection) Is Nothing)) Then
                    Return Me._itemReceivedTableAdapter.Connection
                End If
                If ((Not (Me._itemReceivedDetailsTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._itemReceivedDetailsTableAdapter.Connection) Is Nothing)) Then
                    Return Me._itemReceivedDetailsTableAdapter.Connection
                End If
                If ((Not (Me._itemDisposed1TableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._itemDisposed1TableAdapter.Connection) Is Nothing)) Then
                    Return Me._itemDisposed1TableAdapter.Connection
                End If
                If ((Not (Me._itemDisposeDetailsTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._itemDisposeDetailsTableAdapter.Connection) Is Nothing)) Then
                    Return Me._itemDisposeDetailsTableAdapter.Connection
                End If
                If ((Not (Me._backupstatusTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._backupstatusTableAdapter.Connection) Is Nothing)) Then
                    Return Me._backupstatusTableAdapter.Connection
                End If
                If ((Not (Me._itemReceivedDetails1TableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._itemReceivedDetails1TableAdapter.Connection) Is Nothing)) Then
                    Return Me._itemReceivedDetails1TableAdapter.Connection
                End If
                If ((Not (Me._currentDistrictTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._currentDistrictTableAdapter.Connection) Is Nothing)) Then
                    Return Me._currentDistrictTableAdapter.Connection
                End If
                If ((Not (Me._currentDistrict1TableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._currentDistrict1TableAdapter.Connection) Is Nothing)) Then
                    Return Me._currentDistrict1TableAdapter.Connection
                End If
                If ((Not (Me._personaldetailsTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._personaldetailsTableAdapter.Connection) Is Nothing)) Then
                    Return Me._personaldetailsTableAdapter.Connection
                End If
                If ((Not (Me._itemIssuedPositionDetailsTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._itemIssuedPositionDetailsTableAdapter.Connection) Is Nothing)) Then
                    Return Me._itemIssuedPositionDetailsTableAdapter.Connection
                End If
                If ((Not (Me._groupDetails3TableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._groupDetails3TableAdapter.Connection) Is Nothing)) Then
                    Return Me._groupDetails3TableAdapter.Connection
                End If
                If ((Not (Me._itemPurchaseTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._itemPurchaseTableAdapter.Connection) Is Nothing)) Then
                    Return Me._itemPurchaseTableAdapter.Connection
                End If
                If ((Not (Me._itemPurchaseDetailsTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._itemPurchaseDetailsTableAdapter.Connection) Is Nothing)) Then
                    Return Me._itemPurchaseDetailsTableAdapter.Connection
                End If
                If ((Not (Me._itemExpireTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._itemExpireTableAdapter.Connection) Is Nothing)) Then
                    Return Me._itemExpireTableAdapter.Connection
                End If
                If ((Not (Me._itemExpireDetailsTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._itemExpireDetailsTableAdapter.Connection) Is Nothing)) Then
                    Return Me._itemExpireDetailsTableAdapter.Connection
                End If
                If ((Not (Me._magfaramTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._magfaramTableAdapter.Connection) Is Nothing)) Then
                    Return Me._magfaramTableAdapter.Connection
                End If
                If ((Not (Me._magfaramdetailsTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._magfaramdetailsTableAdapter.Connection) Is Nothing)) Then
                    Return Me._magfaramdetailsTableAdapter.Connection
                End If
                If ((Not (Me._magfaramPersonalDetailsTableAdapter) Is Nothing)  _
                            AndAlso (Not (Me._magfaramPersonalDetailsTableAdapter.Connection) Is Nothing)) Then
                    Return Me._magfaramPersonalDetailsTableAdapter.Connection
                End If
                Return Nothing
            End Get
            Set
                Me._connection = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property TableAdapterInstanceCount() As Integer
            Get
                Dim count As Integer = 0
                If (Not (Me._officeNameTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._table_1TableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._districtTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._healthFacilityTypeTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._healthFacilityDetailsTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._groupNameTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._donorsTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._fiscalYearTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._healthFacilityDetails1TableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._groupDetailsTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._groupDetails1TableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._itemReceivedPersonDetailsTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._itemDisposedTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._healthFacilityDetails2TableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._healthFacilityDetails3TableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._itemIssuedTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._itemIssuedDetailsTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._openingBalanceTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._openingBalance1TableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._itemReceivedTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._itemReceivedDetailsTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._itemDisposed1TableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._itemDisposeDetailsTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._backupstatusTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._itemReceivedDetails1TableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._currentDistrictTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._currentDistrict1TableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._personaldetailsTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._itemIssuedPositionDetailsTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._groupDetails3TableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._itemPurchaseTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._itemPurchaseDetailsTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._itemExpireTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._itemExpireDetailsTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._magfaramTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._magfaramdetailsTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                If (Not (Me._magfaramPersonalDetailsTableAdapter) Is Nothing) Then
                    count = (count + 1)
                End If
                Return count
            End Get
        End Property
        
        '''<summary>
        '''Update rows in top-down order.
        '''</summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Function UpdateUpdatedRows(ByVal dataSet As hsDataSet, ByVal allChangedRows As Global.System.Collections.Generic.List(Of Global.System.Data.DataRow), ByVal allAddedRows As Global.System.Collections.Generic.List(Of Global.System.Data.DataRow)) As Integer
            Dim result As Integer = 0
            If (Not (Me._officeNameTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.officeName.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._officeNameTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._table_1TableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.Table_1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._table_1TableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._districtTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.district.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._districtTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._healthFacilityTypeTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.healthFacilityType.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._healthFacilityTypeTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._healthFacilityDetailsTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.healthFacilityDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._healthFacilityDetailsTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._groupNameTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.groupName.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._groupNameTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._donorsTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.donors.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._donorsTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._fiscalYearTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.fiscalYear.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._fiscalYearTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._healthFacilityDetails1TableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.healthFacilityDetails1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._healthFacilityDetails1TableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._groupDetailsTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.groupDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._groupDetailsTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._groupDetails1TableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.groupDetails1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._groupDetails1TableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._itemReceivedTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.itemReceived.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._itemReceivedTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._itemReceivedPersonDetailsTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.itemReceivedPersonDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._itemReceivedPersonDetailsTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._itemDisposedTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.itemDisposed.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._itemDisposedTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._healthFacilityDetails2TableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.healthFacilityDetails2.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._healthFacilityDetails2TableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._healthFacilityDetails3TableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.healthFacilityDetails3.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._healthFacilityDetails3TableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._itemIssuedTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.itemIssued.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._itemIssuedTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._groupDetails3TableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.groupDetails3.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._groupDetails3TableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._openingBalanceTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.openingBalance.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._openingBalanceTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._openingBalance1TableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.openingBalance1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._openingBalance1TableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._itemIssuedDetailsTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.itemIssuedDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._itemIssuedDetailsTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._itemReceivedDetailsTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.itemReceivedDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._itemReceivedDetailsTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._itemDisposed1TableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.itemDisposed1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._itemDisposed1TableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._itemDisposeDetailsTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.itemDisposeDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._itemDisposeDetailsTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._backupstatusTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.backupstatus.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._backupstatusTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._itemReceivedDetails1TableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.itemReceivedDetails1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._itemReceivedDetails1TableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._currentDistrictTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.currentDistrict.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._currentDistrictTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._currentDistrict1TableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.currentDistrict1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._currentDistrict1TableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._personaldetailsTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.personaldetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._personaldetailsTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._itemIssuedPositionDetailsTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.itemIssuedPositionDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._itemIssuedPositionDetailsTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._itemPurchaseTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.itemPurchase.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._itemPurchaseTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._itemPurchaseDetailsTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.itemPurchaseDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._itemPurchaseDetailsTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._itemExpireTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.itemExpire.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._itemExpireTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._itemExpireDetailsTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.itemExpireDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._itemExpireDetailsTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._magfaramTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.magfaram.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._magfaramTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._magfaramdetailsTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.magfaramdetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._magfaramdetailsTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            If (Not (Me._magfaramPersonalDetailsTableAdapter) Is Nothing) Then
                Dim updatedRows() As Global.System.Data.DataRow = dataSet.magfaramPersonalDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.ModifiedCurrent)
                updatedRows = Me.GetRealUpdatedRows(updatedRows, allAddedRows)
                If ((Not (updatedRows) Is Nothing)  _
                            AndAlso (0 < updatedRows.Length)) Then
                    result = (result + Me._magfaramPersonalDetailsTableAdapter.Update(updatedRows))
                    allChangedRows.AddRange(updatedRows)
                End If
            End If
            Return result
        End Function
        
        '''<summary>
        '''Insert rows in top-down order.
        '''</summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Function UpdateInsertedRows(ByVal dataSet As hsDataSet, ByVal allAddedRows As Global.System.Collections.Generic.List(Of Global.System.Data.DataRow)) As Integer
            Dim result As Integer = 0
            If (Not (Me._officeNameTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.officeName.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._officeNameTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._table_1TableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.Table_1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._table_1TableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._districtTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.district.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._districtTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._healthFacilityTypeTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.healthFacilityType.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._healthFacilityTypeTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._healthFacilityDetailsTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.healthFacilityDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._healthFacilityDetailsTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._groupNameTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.groupName.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._groupNameTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._donorsTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.donors.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._donorsTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._fiscalYearTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.fiscalYear.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._fiscalYearTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._healthFacilityDetails1TableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.healthFacilityDetails1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._healthFacilityDetails1TableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._groupDetailsTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.groupDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._groupDetailsTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._groupDetails1TableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.groupDetails1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._groupDetails1TableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._itemReceivedTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.itemReceived.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._itemReceivedTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._itemReceivedPersonDetailsTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.itemReceivedPersonDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._itemReceivedPersonDetailsTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._itemDisposedTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.itemDisposed.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._itemDisposedTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._healthFacilityDetails2TableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.healthFacilityDetails2.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._healthFacilityDetails2TableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._healthFacilityDetails3TableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.healthFacilityDetails3.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._healthFacilityDetails3TableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._itemIssuedTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.itemIssued.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._itemIssuedTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._groupDetails3TableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.groupDetails3.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._groupDetails3TableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._openingBalanceTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.openingBalance.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._openingBalanceTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._openingBalance1TableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.openingBalance1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._openingBalance1TableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._itemIssuedDetailsTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.itemIssuedDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._itemIssuedDetailsTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._itemReceivedDetailsTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.itemReceivedDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._itemReceivedDetailsTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._itemDisposed1TableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.itemDisposed1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._itemDisposed1TableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._itemDisposeDetailsTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.itemDisposeDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._itemDisposeDetailsTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._backupstatusTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.backupstatus.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._backupstatusTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._itemReceivedDetails1TableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.itemReceivedDetails1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._itemReceivedDetails1TableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._currentDistrictTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.currentDistrict.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._currentDistrictTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._currentDistrict1TableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.currentDistrict1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._currentDistrict1TableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._personaldetailsTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.personaldetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._personaldetailsTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._itemIssuedPositionDetailsTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.itemIssuedPositionDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._itemIssuedPositionDetailsTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._itemPurchaseTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.itemPurchase.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._itemPurchaseTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._itemPurchaseDetailsTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.itemPurchaseDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._itemPurchaseDetailsTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._itemExpireTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.itemExpire.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._itemExpireTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._itemExpireDetailsTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.itemExpireDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._itemExpireDetailsTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._magfaramTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.magfaram.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._magfaramTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._magfaramdetailsTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.magfaramdetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._magfaramdetailsTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            If (Not (Me._magfaramPersonalDetailsTableAdapter) Is Nothing) Then
                Dim addedRows() As Global.System.Data.DataRow = dataSet.magfaramPersonalDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Added)
                If ((Not (addedRows) Is Nothing)  _
                            AndAlso (0 < addedRows.Length)) Then
                    result = (result + Me._magfaramPersonalDetailsTableAdapter.Update(addedRows))
                    allAddedRows.AddRange(addedRows)
                End If
            End If
            Return result
        End Function
        
        '''<summary>
        '''Delete rows in bottom-up order.
        '''</summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Function UpdateDeletedRows(ByVal dataSet As hsDataSet, ByVal allChangedRows As Global.System.Collections.Generic.List(Of Global.System.Data.DataRow)) As Integer
            Dim result As Integer = 0
            If (Not (Me._magfaramPersonalDetailsTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.magfaramPersonalDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._magfaramPersonalDetailsTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._magfaramdetailsTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.magfaramdetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._magfaramdetailsTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._magfaramTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.magfaram.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._magfaramTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._itemExpireDetailsTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.itemExpireDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._itemExpireDetailsTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._itemExpireTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.itemExpire.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._itemExpireTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._itemPurchaseDetailsTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.itemPurchaseDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._itemPurchaseDetailsTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._itemPurchaseTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.itemPurchase.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._itemPurchaseTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._itemIssuedPositionDetailsTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.itemIssuedPositionDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._itemIssuedPositionDetailsTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._personaldetailsTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.personaldetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._personaldetailsTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._currentDistrict1TableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.currentDistrict1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._currentDistrict1TableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._currentDistrictTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.currentDistrict.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._currentDistrictTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._itemReceivedDetails1TableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.itemReceivedDetails1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._itemReceivedDetails1TableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._backupstatusTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.backupstatus.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._backupstatusTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._itemDisposeDetailsTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.itemDisposeDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._itemDisposeDetailsTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._itemDisposed1TableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.itemDisposed1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._itemDisposed1TableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._itemReceivedDetailsTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.itemReceivedDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._itemReceivedDetailsTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._itemIssuedDetailsTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.itemIssuedDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._itemIssuedDetailsTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._openingBalance1TableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.openingBalance1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._openingBalance1TableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._openingBalanceTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.openingBalance.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._openingBalanceTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._groupDetails3TableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.groupDetails3.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._groupDetails3TableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._itemIssuedTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.itemIssued.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._itemIssuedTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._healthFacilityDetails3TableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.healthFacilityDetails3.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._healthFacilityDetails3TableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._healthFacilityDetails2TableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.healthFacilityDetails2.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._healthFacilityDetails2TableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._itemDisposedTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.itemDisposed.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._itemDisposedTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._itemReceivedPersonDetailsTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.itemReceivedPersonDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._itemReceivedPersonDetailsTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._itemReceivedTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.itemReceived.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._itemReceivedTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._groupDetails1TableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.groupDetails1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._groupDetails1TableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._groupDetailsTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.groupDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._groupDetailsTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._healthFacilityDetails1TableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.healthFacilityDetails1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._healthFacilityDetails1TableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._fiscalYearTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.fiscalYear.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._fiscalYearTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._donorsTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.donors.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._donorsTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._groupNameTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.groupName.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._groupNameTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._healthFacilityDetailsTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.healthFacilityDetails.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._healthFacilityDetailsTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._healthFacilityTypeTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.healthFacilityType.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._healthFacilityTypeTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._districtTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.district.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._districtTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._table_1TableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.Table_1.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._table_1TableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            If (Not (Me._officeNameTableAdapter) Is Nothing) Then
                Dim deletedRows() As Global.System.Data.DataRow = dataSet.officeName.Select(Nothing, Nothing, Global.System.Data.DataViewRowState.Deleted)
                If ((Not (deletedRows) Is Nothing)  _
                            AndAlso (0 < deletedRows.Length)) Then
                    result = (result + Me._officeNameTableAdapter.Update(deletedRows))
                    allChangedRows.AddRange(deletedRows)
                End If
            End If
            Return result
        End Function
        
        '''<summary>
        '''Remove inserted rows that become updated rows after calling TableAdapter.Update(inserted rows) first
        '''</summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Function GetRealUpdatedRows(ByVal updatedRows() As Global.System.Data.DataRow, ByVal allAddedRows As Global.System.Collections.Generic.List(Of Global.System.Data.DataRow)) As Global.System.Data.DataRow()
            If ((updatedRows Is Nothing)  _
                        OrElse (updatedRows.Length < 1)) Then
                Return updatedRows
            End If
            If ((allAddedRows Is Nothing)  _
                        OrElse (allAddedRows.Count < 1)) Then
                Return updatedRows
            End If
            Dim realUpdatedRows As Global.System.Collections.Generic.List(Of Global.System.Data.DataRow) = New Global.System.Collections.Generic.List(Of Global.System.Data.DataRow)
            Dim i As Integer = 0
            Do While (i < updatedRows.Length)
                Dim row As Global.System.Data.DataRow = updatedRows(i)
                If (allAddedRows.Contains(row) = false) Then
                    realUpdatedRows.Add(row)
                End If
                i = (i + 1)
            Loop
            Return realUpdatedRows.ToArray
        End Function
        
        '''<summary>
        '''Update all changes to the dataset.
        '''</summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function UpdateAll(ByVal dataSet As hsDataSet) As Integer
            If (dataSet Is Nothing) Then
                Throw New Global.System.ArgumentNullException("dataSet")
            End If
            If (dataSet.HasChanges = false) Then
                Return 0
            End If
            If ((Not (Me._officeNameTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._officeNameTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._table_1TableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._table_1TableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._districtTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._districtTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._healthFacilityTypeTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._healthFacilityTypeTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._healthFacilityDetailsTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._healthFacilityDetailsTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._groupNameTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._groupNameTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._donorsTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._donorsTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._fiscalYearTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._fiscalYearTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._healthFacilityDetails1TableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._healthFacilityDetails1TableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._groupDetailsTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._groupDetailsTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._groupDetails1TableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._groupDetails1TableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._itemReceivedPersonDetailsTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._itemReceivedPersonDetailsTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._itemDisposedTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._itemDisposedTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._healthFacilityDetails2TableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._healthFacilityDetails2TableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._healthFacilityDetails3TableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._healthFacilityDetails3TableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._itemIssuedTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._itemIssuedTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._itemIssuedDetailsTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._itemIssuedDetailsTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._openingBalanceTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._openingBalanceTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._openingBalance1TableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._openingBalance1TableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._itemReceivedTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._itemReceivedTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._itemReceivedDetailsTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._itemReceivedDetailsTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._itemDisposed1TableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._itemDisposed1TableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._itemDisposeDetailsTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._itemDisposeDetailsTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._backupstatusTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._backupstatusTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._itemReceivedDetails1TableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._itemReceivedDetails1TableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._currentDistrictTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._currentDistrictTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._currentDistrict1TableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._currentDistrict1TableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._personaldetailsTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._personaldetailsTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._itemIssuedPositionDetailsTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._itemIssuedPositionDetailsTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._groupDetails3TableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._groupDetails3TableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._itemPurchaseTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._itemPurchaseTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._itemPurchaseDetailsTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._itemPurchaseDetailsTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._itemExpireTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._itemExpireTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._itemExpireDetailsTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._itemExpireDetailsTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._magfaramTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._magfaramTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._magfaramdetailsTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._magfaramdetailsTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            If ((Not (Me._magfaramPersonalDetailsTableAdapter) Is Nothing)  _
                        AndAlso (Me.MatchTableAdapterConnection(Me._magfaramPersonalDetailsTableAdapter.Connection) = false)) Then
                Throw New Global.System.ArgumentException("All TableAdapters managed by a TableAdapterManager must use the same connection s"& _ 
                        "tring.")
            End If
            Dim workConnection As Global.System.Data.IDbConnection = Me.Connection
            If (workConnection Is Nothing) Then
                Throw New Global.System.ApplicationException("TableAdapterManager contains no connection information. Set each TableAdapterMana"& _ 
                        "ger TableAdapter property to a valid TableAdapter instance.")
            End If
            Dim workConnOpened As Boolean = false
            If ((workConnection.State And Global.System.Data.ConnectionState.Broken)  _
                        = Global.System.Data.ConnectionState.Broken) Then
                workConnection.Close
            End If
            If (workConnection.State = Global.System.Data.ConnectionState.Closed) Then
                workConnection.Open
                workConnOpened = true
            End If
            Dim workTransaction As Global.System.Data.IDbTransaction = workConnection.BeginTransaction
            If (workTransaction Is Nothing) Then
                Throw New Global.System.ApplicationException("The transaction cannot begin. The current data connection does not support transa"& _ 
                        "ctions or the current state is not allowing the transaction to begin.")
            End If
            Dim allChangedRows As Global.System.Collections.Generic.List(Of Global.System.Data.DataRow) = New Global.System.Collections.Generic.List(Of Global.System.Data.DataRow)
            Dim allAddedRows As Global.System.Collections.Generic.List(Of Global.System.Data.DataRow) = New Global.System.Collections.Generic.List(Of Global.System.Data.DataRow)
            Dim adaptersWithAcceptChangesDuringUpdate As Global.System.Collections.Generic.List(Of Global.System.Data.Common.DataAdapter) = New Global.System.Collections.Generic.List(Of Global.System.Data.Common.DataAdapter)
            Dim revertConnections As Global.System.Collections.Generic.Dictionary(Of Object, Global.System.Data.IDbConnection) = New Global.System.Collections.Generic.Dictionary(Of Object, Global.System.Data.IDbConnection)
            Dim result As Integer = 0
            Dim backupDataSet As Global.System.Data.DataSet = Nothing
            If Me.BackupDataSetBeforeUpdate Then
                backupDataSet = New Global.System.Data.DataSet
                backupDataSet.Merge(dataSet)
            End If
            Try 
                '---- Prepare for update -----------
                
                If (Not (Me._officeNameTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._officeNameTableAdapter, Me._officeNameTableAdapter.Connection)
                    Me._officeNameTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._officeNameTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._officeNameTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._officeNameTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._officeNameTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._table_1TableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._table_1TableAdapter, Me._table_1TableAdapter.Connection)
                    Me._table_1TableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._table_1TableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._table_1TableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._table_1TableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._table_1TableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._districtTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._districtTableAdapter, Me._districtTableAdapter.Connection)
                    Me._districtTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._districtTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._districtTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._districtTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._districtTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._healthFacilityTypeTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._healthFacilityTypeTableAdapter, Me._healthFacilityTypeTableAdapter.Connection)
                    Me._healthFacilityTypeTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._healthFacilityTypeTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._healthFacilityTypeTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._healthFacilityTypeTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._healthFacilityTypeTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._healthFacilityDetailsTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._healthFacilityDetailsTableAdapter, Me._healthFacilityDetailsTableAdapter.Connection)
                    Me._healthFacilityDetailsTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._healthFacilityDetailsTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._healthFacilityDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._healthFacilityDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._healthFacilityDetailsTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._groupNameTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._groupNameTableAdapter, Me._groupNameTableAdapter.Connection)
                    Me._groupNameTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._groupNameTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._groupNameTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._groupNameTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._groupNameTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._donorsTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._donorsTableAdapter, Me._donorsTableAdapter.Connection)
                    Me._donorsTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._donorsTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._donorsTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._donorsTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._donorsTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._fiscalYearTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._fiscalYearTableAdapter, Me._fiscalYearTableAdapter.Connection)
                    Me._fiscalYearTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._fiscalYearTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._fiscalYearTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._fiscalYearTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._fiscalYearTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._healthFacilityDetails1TableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._healthFacilityDetails1TableAdapter, Me._healthFacilityDetails1TableAdapter.Connection)
                    Me._healthFacilityDetails1TableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._healthFacilityDetails1TableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._healthFacilityDetails1TableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._healthFacilityDetails1TableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._healthFacilityDetails1TableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._groupDetailsTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._groupDetailsTableAdapter, Me._groupDetailsTableAdapter.Connection)
                    Me._groupDetailsTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._groupDetailsTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._groupDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._groupDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._groupDetailsTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._groupDetails1TableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._groupDetails1TableAdapter, Me._groupDetails1TableAdapter.Connection)
                    Me._groupDetails1TableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._groupDetails1TableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._groupDetails1TableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._groupDetails1TableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._groupDetails1TableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._itemReceivedPersonDetailsTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._itemReceivedPersonDetailsTableAdapter, Me._itemReceivedPersonDetailsTableAdapter.Connection)
                    Me._itemReceivedPersonDetailsTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._itemReceivedPersonDetailsTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._itemReceivedPersonDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._itemReceivedPersonDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._itemReceivedPersonDetailsTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._itemDisposedTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._itemDisposedTableAdapter, Me._itemDisposedTableAdapter.Connection)
                    Me._itemDisposedTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._itemDisposedTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._itemDisposedTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._itemDisposedTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._itemDisposedTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._healthFacilityDetails2TableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._healthFacilityDetails2TableAdapter, Me._healthFacilityDetails2TableAdapter.Connection)
                    Me._healthFacilityDetails2TableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._healthFacilityDetails2TableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._healthFacilityDetails2TableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._healthFacilityDetails2TableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._healthFacilityDetails2TableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._healthFacilityDetails3TableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._healthFacilityDetails3TableAdapter, Me._healthFacilityDetails3TableAdapter.Connection)
                    Me._healthFacilityDetails3TableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._healthFacilityDetails3TableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._healthFacilityDetails3TableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._healthFacilityDetails3TableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._healthFacilityDetails3TableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._itemIssuedTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._itemIssuedTableAdapter, Me._itemIssuedTableAdapter.Connection)
                    Me._itemIssuedTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._itemIssuedTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._itemIssuedTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._itemIssuedTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._itemIssuedTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._itemIssuedDetailsTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._itemIssuedDetailsTableAdapter, Me._itemIssuedDetailsTableAdapter.Connection)
                    Me._itemIssuedDetailsTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._itemIssuedDetailsTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._itemIssuedDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._itemIssuedDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._itemIssuedDetailsTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._openingBalanceTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._openingBalanceTableAdapter, Me._openingBalanceTableAdapter.Connection)
                    Me._openingBalanceTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._openingBalanceTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._openingBalanceTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._openingBalanceTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._openingBalanceTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._openingBalance1TableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._openingBalance1TableAdapter, Me._openingBalance1TableAdapter.Connection)
                    Me._openingBalance1TableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._openingBalance1TableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._openingBalance1TableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._openingBalance1TableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._openingBalance1TableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._itemReceivedTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._itemReceivedTableAdapter, Me._itemReceivedTableAdapter.Connection)
                    Me._itemReceivedTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._itemReceivedTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._itemReceivedTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._itemReceivedTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._itemReceivedTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._itemReceivedDetailsTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._itemReceivedDetailsTableAdapter, Me._itemReceivedDetailsTableAdapter.Connection)
                    Me._itemReceivedDetailsTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._itemReceivedDetailsTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._itemReceivedDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._itemReceivedDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._itemReceivedDetailsTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._itemDisposed1TableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._itemDisposed1TableAdapter, Me._itemDisposed1TableAdapter.Connection)
                    Me._itemDisposed1TableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._itemDisposed1TableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._itemDisposed1TableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._itemDisposed1TableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._itemDisposed1TableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._itemDisposeDetailsTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._itemDisposeDetailsTableAdapter, Me._itemDisposeDetailsTableAdapter.Connection)
                    Me._itemDisposeDetailsTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._itemDisposeDetailsTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._itemDisposeDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._itemDisposeDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._itemDisposeDetailsTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._backupstatusTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._backupstatusTableAdapter, Me._backupstatusTableAdapter.Connection)
                    Me._backupstatusTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._backupstatusTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._backupstatusTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._backupstatusTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._backupstatusTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._itemReceivedDetails1TableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._itemReceivedDetails1TableAdapter, Me._itemReceivedDetails1TableAdapter.Connection)
                    Me._itemReceivedDetails1TableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._itemReceivedDetails1TableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._itemReceivedDetails1TableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._itemReceivedDetails1TableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._itemReceivedDetails1TableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._currentDistrictTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._currentDistrictTableAdapter, Me._currentDistrictTableAdapter.Connection)
                    Me._currentDistrictTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._currentDistrictTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._currentDistrictTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._currentDistrictTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._currentDistrictTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._currentDistrict1TableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._currentDistrict1TableAdapter, Me._currentDistrict1TableAdapter.Connection)
                    Me._currentDistrict1TableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._currentDistrict1TableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._currentDistrict1TableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._currentDistrict1TableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._currentDistrict1TableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._personaldetailsTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._personaldetailsTableAdapter, Me._personaldetailsTableAdapter.Connection)
                    Me._personaldetailsTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._personaldetailsTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._personaldetailsTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._personaldetailsTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._personaldetailsTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._itemIssuedPositionDetailsTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._itemIssuedPositionDetailsTableAdapter, Me._itemIssuedPositionDetailsTableAdapter.Connection)
                    Me._itemIssuedPositionDetailsTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._itemIssuedPositionDetailsTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._itemIssuedPositionDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._itemIssuedPositionDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._itemIssuedPositionDetailsTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._groupDetails3TableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._groupDetails3TableAdapter, Me._groupDetails3TableAdapter.Connection)
                    Me._groupDetails3TableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._groupDetails3TableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._groupDetails3TableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._groupDetails3TableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._groupDetails3TableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._itemPurchaseTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._itemPurchaseTableAdapter, Me._itemPurchaseTableAdapter.Connection)
                    Me._itemPurchaseTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._itemPurchaseTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._itemPurchaseTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._itemPurchaseTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._itemPurchaseTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._itemPurchaseDetailsTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._itemPurchaseDetailsTableAdapter, Me._itemPurchaseDetailsTableAdapter.Connection)
                    Me._itemPurchaseDetailsTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._itemPurchaseDetailsTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._itemPurchaseDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._itemPurchaseDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._itemPurchaseDetailsTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._itemExpireTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._itemExpireTableAdapter, Me._itemExpireTableAdapter.Connection)
                    Me._itemExpireTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._itemExpireTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._itemExpireTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._itemExpireTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._itemExpireTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._itemExpireDetailsTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._itemExpireDetailsTableAdapter, Me._itemExpireDetailsTableAdapter.Connection)
                    Me._itemExpireDetailsTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._itemExpireDetailsTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._itemExpireDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._itemExpireDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._itemExpireDetailsTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._magfaramTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._magfaramTableAdapter, Me._magfaramTableAdapter.Connection)
                    Me._magfaramTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._magfaramTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._magfaramTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._magfaramTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._magfaramTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._magfaramdetailsTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._magfaramdetailsTableAdapter, Me._magfaramdetailsTableAdapter.Connection)
                    Me._magfaramdetailsTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._magfaramdetailsTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._magfaramdetailsTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._magfaramdetailsTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._magfaramdetailsTableAdapter.Adapter)
                    End If
                End If
                If (Not (Me._magfaramPersonalDetailsTableAdapter) Is Nothing) Then
                    revertConnections.Add(Me._magfaramPersonalDetailsTableAdapter, Me._magfaramPersonalDetailsTableAdapter.Connection)
                    Me._magfaramPersonalDetailsTableAdapter.Connection = CType(workConnection,Global.System.Data.SqlClient.SqlConnection)
                    Me._magfaramPersonalDetailsTableAdapter.Transaction = CType(workTransaction,Global.System.Data.SqlClient.SqlTransaction)
                    If Me._magfaramPersonalDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate Then
                        Me._magfaramPersonalDetailsTableAdapter.Adapter.AcceptChangesDuringUpdate = false
                        adaptersWithAcceptChangesDuringUpdate.Add(Me._magfaramPersonalDetailsTableAdapter.Adapter)
                    End If
                End If
                '
                '---- Perform updates -----------
                '
                If (Me.UpdateOrder = UpdateOrderOption.UpdateInsertDelete) Then
                    result = (result + Me.UpdateUpdatedRows(dataSet, allChangedRows, allAddedRows))
                    result = (result + Me.UpdateInsertedRows(dataSet, allAddedRows))
                Else
                    result = (result + Me.UpdateInsertedRows(dataSet, allAddedRows))
                    result = (result + Me.UpdateUpdatedRows(dataSet, allChangedRows, allAddedRows))
                End If
                result = (result + Me.UpdateDeletedRows(dataSet, allChangedRows))
                '
                '---- Commit updates -----------
                '
                workTransaction.Commit
                If (0 < allAddedRows.Count) Then
                    Dim rows((allAddedRows.Count) - 1) As Global.System.Data.DataRow
                    allAddedRows.CopyTo(rows)
                    Dim i As Integer = 0
                    Do While (i < rows.Length)
                        Dim row As Global.System.Data.DataRow = rows(i)
                        row.AcceptChanges
                        i = (i + 1)
                    Loop
                End If
                If (0 < allChangedRows.Count) Then
                    Dim rows((allChangedRows.Count) - 1) As Global.System.Data.DataRow
                    allChangedRows.CopyTo(rows)
                    Dim i As Integer = 0
                    Do While (i < rows.Length)
                        Dim row As Global.System.Data.DataRow = rows(i)
                        row.AcceptChanges
                        i = (i + 1)
                    Loop
                End If
            Catch ex As Global.System.Exception
                workTransaction.Rollback
                '---- Restore the dataset -----------
                If Me.BackupDataSetBeforeUpdate Then
                    Global.System.Diagnostics.Debug.Assert((Not (backupDataSet) Is Nothing))
                    dataSet.Clear
                    dataSet.Merge(backupDataSet)
                Else
                    If (0 < allAddedRows.Count) Then
                        Dim rows((allAddedRows.Count) - 1) As Global.System.Data.DataRow
                        allAddedRows.CopyTo(rows)
                        Dim i As Integer = 0
                        Do While (i < rows.Length)
                            Dim row As Global.System.Data.DataRow = rows(i)
                            row.AcceptChanges
                            row.SetAdded
                            i = (i + 1)
                        Loop
                    End If
                End If
                Throw ex
            Finally
                If workConnOpened Then
                    workConnection.Close
                End If
                If (Not (Me._officeNameTableAdapter) Is Nothing) Then
                    Me._officeNameTableAdapter.Connection = CType(revertConnections(Me._officeNameTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._officeNameTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._table_1TableAdapter) Is Nothing) Then
                    Me._table_1TableAdapter.Connection = CType(revertConnections(Me._table_1TableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._table_1TableAdapter.Transaction = Nothing
                End If
                If (Not (Me._districtTableAdapter) Is Nothing) Then
                    Me._districtTableAdapter.Connection = CType(revertConnections(Me._districtTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._districtTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._healthFacilityTypeTableAdapter) Is Nothing) Then
                    Me._healthFacilityTypeTableAdapter.Connection = CType(revertConnections(Me._healthFacilityTypeTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._healthFacilityTypeTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._healthFacilityDetailsTableAdapter) Is Nothing) Then
                    Me._healthFacilityDetailsTableAdapter.Connection = CType(revertConnections(Me._healthFacilityDetailsTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._healthFacilityDetailsTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._groupNameTableAdapter) Is Nothing) Then
                    Me._groupNameTableAdapter.Connection = CType(revertConnections(Me._groupNameTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._groupNameTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._donorsTableAdapter) Is Nothing) Then
                    Me._donorsTableAdapter.Connection = CType(revertConnections(Me._donorsTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._donorsTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._fiscalYearTableAdapter) Is Nothing) Then
                    Me._fiscalYearTableAdapter.Connection = CType(revertConnections(Me._fiscalYearTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._fiscalYearTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._healthFacilityDetails1TableAdapter) Is Nothing) Then
                    Me._healthFacilityDetails1TableAdapter.Connection = CType(revertConnections(Me._healthFacilityDetails1TableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._healthFacilityDetails1TableAdapter.Transaction = Nothing
                End If
                If (Not (Me._groupDetailsTableAdapter) Is Nothing) Then
                    Me._groupDetailsTableAdapter.Connection = CType(revertConnections(Me._groupDetailsTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._groupDetailsTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._groupDetails1TableAdapter) Is Nothing) Then
                    Me._groupDetails1TableAdapter.Connection = CType(revertConnections(Me._groupDetails1TableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._groupDetails1TableAdapter.Transaction = Nothing
                End If
                If (Not (Me._itemReceivedPersonDetailsTableAdapter) Is Nothing) Then
                    Me._itemReceivedPersonDetailsTableAdapter.Connection = CType(revertConnections(Me._itemReceivedPersonDetailsTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._itemReceivedPersonDetailsTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._itemDisposedTableAdapter) Is Nothing) Then
                    Me._itemDisposedTableAdapter.Connection = CType(revertConnections(Me._itemDisposedTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._itemDisposedTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._healthFacilityDetails2TableAdapter) Is Nothing) Then
                    Me._healthFacilityDetails2TableAdapter.Connection = CType(revertConnections(Me._healthFacilityDetails2TableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._healthFacilityDetails2TableAdapter.Transaction = Nothing
                End If
                If (Not (Me._healthFacilityDetails3TableAdapter) Is Nothing) Then
                    Me._healthFacilityDetails3TableAdapter.Connection = CType(revertConnections(Me._healthFacilityDetails3TableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._healthFacilityDetails3TableAdapter.Transaction = Nothing
                End If
                If (Not (Me._itemIssuedTableAdapter) Is Nothing) Then
                    Me._itemIssuedTableAdapter.Connection = CType(revertConnections(Me._itemIssuedTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._itemIssuedTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._itemIssuedDetailsTableAdapter) Is Nothing) Then
                    Me._itemIssuedDetailsTableAdapter.Connection = CType(revertConnections(Me._itemIssuedDetailsTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._itemIssuedDetailsTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._openingBalanceTableAdapter) Is Nothing) Then
                    Me._openingBalanceTableAdapter.Connection = CType(revertConnections(Me._openingBalanceTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._openingBalanceTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._openingBalance1TableAdapter) Is Nothing) Then
                    Me._openingBalance1TableAdapter.Connection = CType(revertConnections(Me._openingBalance1TableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._openingBalance1TableAdapter.Transaction = Nothing
                End If
                If (Not (Me._itemReceivedTableAdapter) Is Nothing) Then
                    Me._itemReceivedTableAdapter.Connection = CType(revertConnections(Me._itemReceivedTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._itemReceivedTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._itemReceivedDetailsTableAdapter) Is Nothing) Then
                    Me._itemReceivedDetailsTableAdapter.Connection = CType(revertConnections(Me._itemReceivedDetailsTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._itemReceivedDetailsTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._itemDisposed1TableAdapter) Is Nothing) Then
                    Me._itemDisposed1TableAdapter.Connection = CType(revertConnections(Me._itemDisposed1TableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._itemDisposed1TableAdapter.Transaction = Nothing
                End If
                If (Not (Me._itemDisposeDetailsTableAdapter) Is Nothing) Then
                    Me._itemDisposeDetailsTableAdapter.Connection = CType(revertConnections(Me._itemDisposeDetailsTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._itemDisposeDetailsTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._backupstatusTableAdapter) Is Nothing) Then
                    Me._backupstatusTableAdapter.Connection = CType(revertConnections(Me._backupstatusTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._backupstatusTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._itemReceivedDetails1TableAdapter) Is Nothing) Then
                    Me._itemReceivedDetails1TableAdapter.Connection = CType(revertConnections(Me._itemReceivedDetails1TableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._itemReceivedDetails1TableAdapter.Transaction = Nothing
                End If
                If (Not (Me._currentDistrictTableAdapter) Is Nothing) Then
                    Me._currentDistrictTableAdapter.Connection = CType(revertConnections(Me._currentDistrictTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._currentDistrictTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._currentDistrict1TableAdapter) Is Nothing) Then
                    Me._currentDistrict1TableAdapter.Connection = CType(revertConnections(Me._currentDistrict1TableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._currentDistrict1TableAdapter.Transaction = Nothing
                End If
                If (Not (Me._personaldetailsTableAdapter) Is Nothing) Then
                    Me._personaldetailsTableAdapter.Connection = CType(revertConnections(Me._personaldetailsTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._personaldetailsTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._itemIssuedPositionDetailsTableAdapter) Is Nothing) Then
                    Me._itemIssuedPositionDetailsTableAdapter.Connection = CType(revertConnections(Me._itemIssuedPositionDetailsTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._itemIssuedPositionDetailsTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._groupDetails3TableAdapter) Is Nothing) Then
                    Me._groupDetails3TableAdapter.Connection = CType(revertConnections(Me._groupDetails3TableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._groupDetails3TableAdapter.Transaction = Nothing
                End If
                If (Not (Me._itemPurchaseTableAdapter) Is Nothing) Then
                    Me._itemPurchaseTableAdapter.Connection = CType(revertConnections(Me._itemPurchaseTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._itemPurchaseTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._itemPurchaseDetailsTableAdapter) Is Nothing) Then
                    Me._itemPurchaseDetailsTableAdapter.Connection = CType(revertConnections(Me._itemPurchaseDetailsTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._itemPurchaseDetailsTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._itemExpireTableAdapter) Is Nothing) Then
                    Me._itemExpireTableAdapter.Connection = CType(revertConnections(Me._itemExpireTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._itemExpireTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._itemExpireDetailsTableAdapter) Is Nothing) Then
                    Me._itemExpireDetailsTableAdapter.Connection = CType(revertConnections(Me._itemExpireDetailsTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._itemExpireDetailsTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._magfaramTableAdapter) Is Nothing) Then
                    Me._magfaramTableAdapter.Connection = CType(revertConnections(Me._magfaramTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._magfaramTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._magfaramdetailsTableAdapter) Is Nothing) Then
                    Me._magfaramdetailsTableAdapter.Connection = CType(revertConnections(Me._magfaramdetailsTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._magfaramdetailsTableAdapter.Transaction = Nothing
                End If
                If (Not (Me._magfaramPersonalDetailsTableAdapter) Is Nothing) Then
                    Me._magfaramPersonalDetailsTableAdapter.Connection = CType(revertConnections(Me._magfaramPersonalDetailsTableAdapter),Global.System.Data.SqlClient.SqlConnection)
                    Me._magfaramPersonalDetailsTableAdapter.Transaction = Nothing
                End If
                If (0 < adaptersWithAcceptChangesDuringUpdate.Count) Then
                    Dim adapters((adaptersWithAcceptChangesDuringUpdate.Count) - 1) As Global.System.Data.Common.DataAdapter
                    adaptersWithAcceptChangesDuringUpdate.CopyTo(adapters)
                    Dim i As Integer = 0
                    Do While (i < adapters.Length)
                        Dim adapter As Global.System.Data.Common.DataAdapter = adapters(i)
                        adapter.AcceptChangesDuringUpdate = true
                        i = (i + 1)
                    Loop
                End If
            End Try
            Return result
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overridable Function MatchTableAdapterConnection(ByVal inputConnection As Global.System.Data.IDbConnection) As Boolean
            If (Not (Me._connection) Is Nothing) Then
                Return true
            End If
            If ((Me.Connection Is Nothing)  _
                        OrElse (inputConnection Is Nothing)) Then
                Return true
            End If
            If String.Equals(Me.Connection.ConnectionString, inputConnection.ConnectionString, Global.System.StringComparison.Ordinal) Then
                Return true
            End If
            Return false
        End Function
        
        '''<summary>
        '''Update Order Option
        '''</summary>
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
        Public Enum UpdateOrderOption
            
            InsertUpdateDelete = 0
            
            UpdateInsertDelete = 1
        End Enum
    End Class
End Namespace
