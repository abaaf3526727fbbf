namespace VELLENO.Reports.RptReports
{
    using System;
    
    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class myDataSet : global::System.Data.DataSet
    {        
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        public partial class InstallmentDetailsDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable
        {
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void AddInstallmentDetailsRow(InstallmentDetailsRow row)
            {
                this.Rows.Add(row);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public InstallmentDetailsRow AddInstallmentDetailsRow(int InstID, int PayID, int StudID, int StudPay, int InstallmentAmount, int InstalmentNo, bool ByCheque, string ChequeNo, string BankName, string BankAddress, System.DateTime PayDate, bool currentInstallment, System.DateTime InstallmentDate, string ReceiptNo, int taxAmount, string provReceipt, int Discount, System.DateTime ChequeDate)
            {
                InstallmentDetailsRow rowInstallmentDetailsRow = ((InstallmentDetailsRow)(this.NewRow()));
                object[] columnValuesArray = new object[] {
                        InstID,
                        PayID,
                        StudID,
                        StudPay,
                        InstallmentAmount,
                        InstalmentNo,
                        ByCheque,
                        ChequeNo,
                        BankName,
                        BankAddress,
                        PayDate,
                        currentInstallment,
                        InstallmentDate,
                        ReceiptNo,
                        taxAmount,
                        provReceipt,
                        Discount,
                        ChequeDate};
                rowInstallmentDetailsRow.ItemArray = columnValuesArray;
                this.Rows.Add(rowInstallmentDetailsRow);
                return rowInstallmentDetailsRow;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public virtual global::System.Collections.IEnumerator GetEnumerator()
            {
                return this.Rows.GetEnumerator();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public override global::System.Data.DataTable Clone()
            {
                InstallmentDetailsDataTable cln = ((InstallmentDetailsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            protected override global::System.Data.DataTable CreateInstance()
            {
                return new InstallmentDetailsDataTable();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            internal void InitVars()
            {
                this.columnInstID = base.Columns["InstID"];
                this.columnPayID = base.Columns["PayID"];
                this.columnStudID = base.Columns["StudID"];
                this.columnStudPay = base.Columns["StudPay"];
                this.columnInstallmentAmount = base.Columns["InstallmentAmount"];
                this.columnInstalmentNo = base.Columns["InstalmentNo"];
                this.columnByCheque = base.Columns["ByCheque"];
                this.columnChequeNo = base.Columns["ChequeNo"];
                this.columnBankName = base.Columns["BankName"];
                this.columnBankAddress = base.Columns["BankAddress"];
                this.columnPayDate = base.Columns["PayDate"];
                this.columncurrentInstallment = base.Columns["currentInstallment"];
                this.columnInstallmentDate = base.Columns["InstallmentDate"];
                this.columnReceiptNo = base.Columns["ReceiptNo"];
                this.columntaxAmount = base.Columns["taxAmount"];
                this.columnprovReceipt = base.Columns["provReceipt"];
                this.columnDiscount = base.Columns["Discount"];
                this.columnChequeDate = base.Columns["ChequeDate"];
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            private void InitClass()
            {
                this.columnInstID = new global::System.Data.DataColumn("InstID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstID);
                this.columnPayID = new global::System.Data.DataColumn("PayID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPayID);
                this.columnStudID = new global::System.Data.DataColumn("StudID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudID);
                this.columnStudPay = new global::System.Data.DataColumn("StudPay", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudPay);
                this.columnInstallmentAmount = new global::System.Data.DataColumn("InstallmentAmount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstallmentAmount);
                this.columnInstalmentNo = new global::System.Data.DataColumn("InstalmentNo", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstalmentNo);
                this.columnByCheque = new global::System.Data.DataColumn("ByCheque", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnByCheque);
                this.columnChequeNo = new global::System.Data.DataColumn("ChequeNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnChequeNo);
                this.columnBankName = new global::System.Data.DataColumn("BankName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBankName);
                this.columnBankAddress = new global::System.Data.DataColumn("BankAddress", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnBankAddress);
                this.columnPayDate = new global::System.Data.DataColumn("PayDate", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPayDate);
                this.columncurrentInstallment = new global::System.Data.DataColumn("currentInstallment", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columncurrentInstallment);
                this.columnInstallmentDate = new global::System.Data.DataColumn("InstallmentDate", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnInstallmentDate);
                this.columnReceiptNo = new global::System.Data.DataColumn("ReceiptNo", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnReceiptNo);
                this.columntaxAmount = new global::System.Data.DataColumn("taxAmount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columntaxAmount);
                this.columnprovReceipt = new global::System.Data.DataColumn("provReceipt", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnprovReceipt);
                this.columnDiscount = new global::System.Data.DataColumn("Discount", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDiscount);
                this.columnChequeDate = new global::System.Data.DataColumn("ChequeDate", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnChequeDate);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public InstallmentDetailsRow NewInstallmentDetailsRow()
            {
                return ((InstallmentDetailsRow)(this.NewRow()));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder)
            {
                return new InstallmentDetailsRow(builder);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            protected override global::System.Type GetRowType()
            {
                return typeof(InstallmentDetailsRow);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e)
            {
                base.OnRowChanged(e);
                if ((this.aa != null))
                {
                    this.aa(this, new InstallmentDetailsRowChangeEvent(((InstallmentDetailsRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e)
            {
                base.OnRowChanging(e);
                if ((this.z != null))
                {
                    this.z(this, new InstallmentDetailsRowChangeEvent(((InstallmentDetailsRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e)
            {
                base.OnRowDeleted(e);
                if ((this.ac != null))
                {
                    this.ac(this, new InstallmentDetailsRowChangeEvent(((InstallmentDetailsRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e)
            {
                base.OnRowDeleting(e);
                if ((this.ab != null))
                {
                    this.ab(this, new InstallmentDetailsRowChangeEvent(((InstallmentDetailsRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void RemoveInstallmentDetailsRow(InstallmentDetailsRow row)
            {
                this.Rows.Remove(row);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs)
            {
                global::System.Xml.Schema.XmlSchemaComplexType type = new global::System.Xml.Schema.XmlSchemaComplexType();
                global::System.Xml.Schema.XmlSchemaSequence sequence = new global::System.Xml.Schema.XmlSchemaSequence();
                myDataSet ds = new myDataSet();
                global::System.Xml.Schema.XmlSchemaAny any1 = new global::System.Xml.Schema.XmlSchemaAny();
                any1.Namespace = "http://www.w3.org/2001/XMLSchema";
                any1.MinOccurs = new decimal(0);
                any1.MaxOccurs = decimal.MaxValue;
                any1.ProcessContents = global::System.Xml.Schema.XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any1);
                global::System.Xml.Schema.XmlSchemaAny any2 = new global::System.Xml.Schema.XmlSchemaAny();
                any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1";
                any2.MinOccurs = new decimal(1);
                any2.ProcessContents = global::System.Xml.Schema.XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any2);
                global::System.Xml.Schema.XmlSchemaAttribute attribute1 = new global::System.Xml.Schema.XmlSchemaAttribute();
                attribute1.Name = "namespace";
                attribute1.FixedValue = ds.Namespace;
                type.Attributes.Add(attribute1);
                global::System.Xml.Schema.XmlSchemaAttribute attribute2 = new global::System.Xml.Schema.XmlSchemaAttribute();
                attribute2.Name = "tableTypeName";
                attribute2.FixedValue = "InstallmentDetailsDataTable";
                type.Attributes.Add(attribute2);
                type.Particle = sequence;
                global::System.Xml.Schema.XmlSchema dsSchema = ds.GetSchemaSerializable();
                if (xs.Contains(dsSchema.TargetNamespace))
                {
                    global::System.IO.MemoryStream s1 = new global::System.IO.MemoryStream();
                    global::System.IO.MemoryStream s2 = new global::System.IO.MemoryStream();
                    try
                    {
                        global::System.Xml.Schema.XmlSchema schema = null;
                        dsSchema.Write(s1);
                        for (global::System.Collections.IEnumerator schemas = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator(); schemas.MoveNext(); )
                        {
                            schema = ((global::System.Xml.Schema.XmlSchema)(schemas.Current));
                            s2.SetLength(0);
                            schema.Write(s2);
                            if ((s1.Length == s2.Length))
                            {
                                s1.Position = 0;
                                s2.Position = 0;
                                for (; ((s1.Position != s1.Length) 
                                            && (s1.ReadByte() == s2.ReadByte())); )
                                {
                                    ;
                                }
                                if ((s1.Position == s1.Length))
                                {
                                    return type;
                                }
                            }
                        }
                    }
                    finally
                    {
                        if ((s1 != null))
                        {
                            s1.Close();
                        }
                        if ((s2 != null))
                        {
                            s2.Close();
                        }
                    }
                }
                xs.Add(dsSchema);
                return type;
            }
        }
        
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class StudFeeDetailsDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable
        {
            
            private global::System.Data.DataColumn columnStudFeeID;

            private global::System.Data.DataColumn columnStudID;

            private global::System.Data.DataColumn columnCourseFee;

            private global::System.Data.DataColumn columnTax;
            
            private global::System.Data.DataColumn columnTotalAmt;

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public StudFeeDetailsDataTable()
            {
                this.TableName = "StudFeeDetails";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            internal StudFeeDetailsDataTable(global::System.Data.DataTable table)
            {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive))
                {
                    this.CaseSensitive = table.CaseSensitive;
                }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString()))
                {
                    this.Locale = table.Locale;
                }
                if ((table.Namespace != table.DataSet.Namespace))
                {
                    this.Namespace = table.Namespace;
                }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            protected StudFeeDetailsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : 
                    base(info, context)
            {
                this.InitVars();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn StudFeeIDColumn
            {
                get
                {
                    return this.columnStudFeeID;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn StudIDColumn
            {
                get
                {
                    return this.columnStudID;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn CourseFeeColumn
            {
                get
                {
                    return this.columnCourseFee;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn TaxColumn
            {
                get
                {
                    return this.columnTax;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn TotalAmtColumn
            {
                get
                {
                    return this.columnTotalAmt;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            [global::System.ComponentModel.Browsable(false)]
            public int Count
            {
                get
                {
                    return this.Rows.Count;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public StudFeeDetailsRow this[int index]
            {
                get
                {
                    return ((StudFeeDetailsRow)(this.Rows[index]));
                }
            }
            
            public event StudFeeDetailsRowChangeEventHandler StudFeeDetailsRowChanging;
            
            public event StudFeeDetailsRowChangeEventHandler StudFeeDetailsRowChanged;
            
            public event StudFeeDetailsRowChangeEventHandler StudFeeDetailsRowDeleting;
            
            public event StudFeeDetailsRowChangeEventHandler StudFeeDetailsRowDeleted;
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void AddStudFeeDetailsRow(StudFeeDetailsRow row)
            {
                this.Rows.Add(row);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public StudFeeDetailsRow AddStudFeeDetailsRow(int StudFeeID, int StudID, int CourseFee, int Tax, int TotalAmt)
            {
                StudFeeDetailsRow rowStudFeeDetailsRow = ((StudFeeDetailsRow)(this.NewRow()));
                object[] columnValuesArray = new object[] {
                        StudFeeID,
                        StudID,
                        CourseFee,
                        Tax,
                        TotalAmt};
                rowStudFeeDetailsRow.ItemArray = columnValuesArray;
                this.Rows.Add(rowStudFeeDetailsRow);
                return rowStudFeeDetailsRow;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public virtual global::System.Collections.IEnumerator GetEnumerator()
            {
                return this.Rows.GetEnumerator();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public override global::System.Data.DataTable Clone()
            {
                StudFeeDetailsDataTable cln = ((StudFeeDetailsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            protected override global::System.Data.DataTable CreateInstance()
            {
                return new StudFeeDetailsDataTable();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            internal void InitVars()
            {
                this.columnStudFeeID = base.Columns["StudFeeID"];
                this.columnStudID = base.Columns["StudID"];
                this.columnCourseFee = base.Columns["CourseFee"];
                this.columnTax = base.Columns["Tax"];
                this.columnTotalAmt = base.Columns["TotalAmt"];
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            private void InitClass()
            {
                this.columnStudFeeID = new global::System.Data.DataColumn("StudFeeID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudFeeID);
                this.columnStudID = new global::System.Data.DataColumn("StudID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStudID);
                this.columnCourseFee = new global::System.Data.DataColumn("CourseFee", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCourseFee);
                this.columnTax = new global::System.Data.DataColumn("Tax", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTax);
                this.columnTotalAmt = new global::System.Data.DataColumn("TotalAmt", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTotalAmt);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public StudFeeDetailsRow NewStudFeeDetailsRow()
            {
                return ((StudFeeDetailsRow)(this.NewRow()));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder)
            {
                return new StudFeeDetailsRow(builder);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            protected override global::System.Type GetRowType()
            {
                return typeof(StudFeeDetailsRow);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e)
            {
                base.OnRowChanged(e);
                if ((this.StudFeeDetailsRowChanged != null))
                {
                    this.StudFeeDetailsRowChanged(this, new StudFeeDetailsRowChangeEvent(((StudFeeDetailsRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e)
            {
                base.OnRowChanging(e);
                if ((this.StudFeeDetailsRowChanging != null))
                {
                    this.StudFeeDetailsRowChanging(this, new StudFeeDetailsRowChangeEvent(((StudFeeDetailsRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e)
            {
                base.OnRowDeleted(e);
                if ((this.StudFeeDetailsRowDeleted != null))
                {
                    this.StudFeeDetailsRowDeleted(this, new StudFeeDetailsRowChangeEvent(((StudFeeDetailsRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e)
            {
                base.OnRowDeleting(e);
                if ((this.StudFeeDetailsRowDeleting != null))
                {
                    this.StudFeeDetailsRowDeleting(this, new StudFeeDetailsRowChangeEvent(((StudFeeDetailsRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public void RemoveStudFeeDetailsRow(StudFeeDetailsRow row)
            {
                this.Rows.Remove(row);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs)
            {
                global::System.Xml.Schema.XmlSchemaComplexType type = new global::System.Xml.Schema.XmlSchemaComplexType();
                global::System.Xml.Schema.XmlSchemaSequence sequence = new global::System.Xml.Schema.XmlSchemaSequence();
                myDataSet ds = new myDataSet();
                global::System.Xml.Schema.XmlSchemaAny any1 = new global::System.Xml.Schema.XmlSchemaAny();
                any1.Namespace = "http://www.w3.org/2001/XMLSchema";
                any1.MinOccurs = new decimal(0);
                any1.MaxOccurs = decimal.MaxValue;
                any1.ProcessContents = global::System.Xml.Schema.XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any1);
                global::System.Xml.Schema.XmlSchemaAny any2 = new global::System.Xml.Schema.XmlSchemaAny();
                any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1";
                any2.MinOccurs = new decimal(1);
                any2.ProcessContents = global::System.Xml.Schema.XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any2);
                global::System.Xml.Schema.XmlSchemaAttribute attribute1 = new global::System.Xml.Schema.XmlSchemaAttribute();
                attribute1.Name = "namespace";
                attribute1.FixedValue = ds.Namespace;
                type.Attributes.Add(attribute1);
                global::System.Xml.Schema.XmlSchemaAttribute attribute2 = new global::System.Xml.Schema.XmlSchemaAttribute();
                attribute2.Name = "tableTypeName";
                attribute2.FixedValue = "StudFeeDetailsDataTable";
                type.Attributes.Add(attribute2);
                type.Particle = sequence;
                global::System.Xml.Schema.XmlSchema dsSchema = ds.GetSchemaSerializable();
                if (xs.Contains(dsSchema.TargetNamespace))
                {
                    global::System.IO.MemoryStream s1 = new global::System.IO.MemoryStream();
                    global::System.IO.MemoryStream s2 = new global::System.IO.MemoryStream();
                    try
                    {
                        global::System.Xml.Schema.XmlSchema schema = null;
                        dsSchema.Write(s1);
                        for (global::System.Collections.IEnumerator schemas = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator(); schemas.MoveNext(); )
                        {
                            schema = ((global::System.Xml.Schema.XmlSchema)(schemas.Current));
                            s2.SetLength(0);
                            schema.Write(s2);
                            if ((s1.Length == s2.Length))
                            {
                                s1.Position = 0;
                                s2.Position = 0;
                                for (; ((s1.Position != s1.Length) 
                                            && (s1.ReadByte() == s2.ReadByte())); )
                                {
                                    ;
                                }
                                if ((s1.Position == s1.Length))
                                {
                                    return type;
                                }
                            }
                        }
                    }
                    finally
                    {
                        if ((s1 != null))
                        {
                            s1.Close();
                        }
                        if ((s2 != null))
                        {
                            s2.Close();
                        }
                    }
                }
                xs.Add(dsSchema);
                return type;
            }
        }
        
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class StudentRegDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable
        {
            
            private global::System.Data.DataColumn columnStudID;

            private global::System.Data.DataColumn columnFName;

            private global::System.Data.DataColumn columnMName;

            private global::System.Data.DataColumn columnLName;

            private global::System.Data.DataColumn columnGender;

            private global::System.Data.DataColumn columnDOB;

            private global::System.Data.DataColumn columnAddress;

            private global::System.Data.DataColumn columnCity;

            private global::System.Data.DataColumn columnContact;

            private global::System.Data.DataColumn columnFMob;

            private global::System.Data.DataColumn columnMMob;

            private global::System.Data.DataColumn columnHome;

            private global::System.Data.DataColumn columnEmailID;

            private global::System.Data.DataColumn columnCollegeID;

            private global::System.Data.DataColumn columnStream;

            private global::System.Data.DataColumn columnclass;

            private global::System.Data.DataColumn columnReg;

            private global::System.Data.DataColumn columnRegistrationNumber;

            private global::System.Data.DataColumn columnJoinDate;

            private global::System.Data.DataColumn columnSemester;
            
            private global::System.Data.DataColumn columnF_FName;

            private global::System.Data.DataColumn columnF_MName;

            private global::System.Data.DataColumn columnF_LName;

            private global::System.Data.DataColumn columnM_FName;

            private global::System.Data.DataColumn columnM_MName;

            private global::System.Data.DataColumn columnM_LName;

            private global::System.Data.DataColumn columnState;

            private global::System.Data.DataColumn columnPincode;

            private StudentRegRowChangeEventHandler studentRegRowChangingHandler;

            private StudentRegRowChangeEventHandler studentRegRowChangedHandler;

            private StudentRegRowChangeEventHandler studentRegRowDeletingHandler;

            private StudentRegRowChangeEventHandler studentRegRowDeletedHandler;

            [global::System.Diagnostics.DebuggerNonUserCode()]
            public StudentRegDataTable()
            {
                this.TableName = "StudentReg";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            internal StudentRegDataTable(global::System.Data.DataTable table)
            {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive))
                {
                    this.CaseSensitive = table.CaseSensitive;
                }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString()))
                {
                    this.Locale = table.Locale;
                }
                if ((table.Namespace != table.DataSet.Namespace))
                {
                    this.Namespace = table.Namespace;
                }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            protected StudentRegDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : 
                    base(info, context)
            {
                this.InitVars();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn StudIDColumn
            {
                get
                {
                    return this.columnStudID;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn FNameColumn
            {
                get
                {
                    return this.columnFName;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn MNameColumn
            {
                get
                {
                    return this.columnMName;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn LNameColumn
            {
                get
                {
                    return this.columnLName;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn GenderColumn
            {
                get
                {
                    return this.columnGender;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn DOBColumn
            {
                get
                {
                    return this.columnDOB;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn AddressColumn
            {
                get
                {
                    return this.columnAddress;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn CityColumn
            {
                get
                {
                    return this.columnCity;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn ContactColumn
            {
                get
                {
                    return this.columnContact;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn FMobColumn
            {
                get
                {
                    return this.columnFMob;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn MMobColumn
            {
                get
                {
                    return this.columnMMob;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn HomeColumn
            {
                get
                {
                    return this.columnHome;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn EmailIDColumn
            {
                get
                {
                    return this.columnEmailID;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn CollegeIDColumn
            {
                get
                {
                    return this.columnCollegeID;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn StreamColumn
            {
                get
                {
                    return this.columnStream;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn classColumn
            {
                get
                {
                    return this.columnclass;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn RegColumn
            {
                get
                {
                    return this.columnReg;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn RegistrationNumberColumn
            {
                get
                {
                    return this.columnRegistrationNumber;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn JoinDateColumn
            {
                get
                {
                    return this.columnJoinDate;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCode()]
            public global::System.Data.DataColumn SemesterColumn
            {
                get
                {
                    return this.columnSemester;
                }
            }
        }
    }
}
