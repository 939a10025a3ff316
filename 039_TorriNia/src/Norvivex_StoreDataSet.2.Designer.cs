namespace TorriNia {
    
    
    public partial class Norvivex_StoreDataSet : global::System.Data.DataSet {
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void InitClass() {
            this.DataSetName = "Norvivex_StoreDataSet";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/Norvivex_StoreDataSet.xsd";
            this.EnforceConstraints = true;
            this.SchemaSerializationMode = global::System.Data.SchemaSerializationMode.IncludeSchema;
            this.tabletblSTORE_MontageSteps = new tblSTORE_MontageStepsDataTable();
            this.Tables.Add(this.tabletblSTORE_MontageSteps);
            this.tabletblSTORE_DynamicComments = new tblSTORE_DynamicCommentsDataTable();
            this.Tables.Add(this.tabletblSTORE_DynamicComments);
            this.tabletblSTORE_DynamicStores = new tblSTORE_DynamicStoresDataTable();
            this.Tables.Add(this.tabletblSTORE_DynamicStores);
            this.tabletblSTORE_DynamicShelf = new tblSTORE_DynamicShelfDataTable();
            this.Tables.Add(this.tabletblSTORE_DynamicShelf);
            this.tabletblSTORE_StoreCounts = new tblSTORE_StoreCountsDataTable();
            this.Tables.Add(this.tabletblSTORE_StoreCounts);
            this.tabletblSTORE_DynamicBank = new tblSTORE_DynamicBankDataTable();
            this.Tables.Add(this.tabletblSTORE_DynamicBank);
            this.tabletblSTORE_StoreSerials = new tblSTORE_StoreSerialsDataTable();
            this.Tables.Add(this.tabletblSTORE_StoreSerials);
            this.tabletblSTORE_StoreHistory = new tblSTORE_StoreHistoryDataTable();
            this.Tables.Add(this.tabletblSTORE_StoreHistory);
            this.tabletblSTORE_BuyFacture = new tblSTORE_BuyFactureDataTable();
            this.Tables.Add(this.tabletblSTORE_BuyFacture);
            this.tabletblSTORE_BuyFactureDetails = new tblSTORE_BuyFactureDetailsDataTable();
            this.Tables.Add(this.tabletblSTORE_BuyFactureDetails);
            this.tabletblSTORE_SellFacture = new tblSTORE_SellFactureDataTable();
            this.Tables.Add(this.tabletblSTORE_SellFacture);
            this.tabletblSTORE_SellFacturesDetails = new tblSTORE_SellFacturesDetailsDataTable();
            this.Tables.Add(this.tabletblSTORE_SellFacturesDetails);
            this.tabletblSTORE_DynamicStoreOperator = new tblSTORE_DynamicStoreOperatorDataTable();
            this.Tables.Add(this.tabletblSTORE_DynamicStoreOperator);
            this.tabletblSTORE_DynamicStoreIO = new tblSTORE_DynamicStoreIODataTable();
            this.Tables.Add(this.tabletblSTORE_DynamicStoreIO);
            this.tabletblSTORE_FinanceForm = new tblSTORE_FinanceFormDataTable();
            this.Tables.Add(this.tabletblSTORE_FinanceForm);
            this.tabletblSTORE_FinancialCP = new tblSTORE_FinancialCPDataTable();
            this.Tables.Add(this.tabletblSTORE_FinancialCP);
            this.tabletblSTORE_FinancialTransacts = new tblSTORE_FinancialTransactsDataTable();
            this.Tables.Add(this.tabletblSTORE_FinancialTransacts);
            this.tabletblSTORE_PackForm = new tblSTORE_PackFormDataTable();
            this.Tables.Add(this.tabletblSTORE_PackForm);
            this.tabletblSTORE_PackFormDetails = new tblSTORE_PackFormDetailsDataTable();
            this.Tables.Add(this.tabletblSTORE_PackFormDetails);
            this.tabletblSTORE_ProduceComponents = new tblSTORE_ProduceComponentsDataTable();
            this.Tables.Add(this.tabletblSTORE_ProduceComponents);
            this.tabletblSTORE_ProduceForm = new tblSTORE_ProduceFormDataTable();
            this.Tables.Add(this.tabletblSTORE_ProduceForm);
            this.tabletblSTORE_ProduceProduct = new tblSTORE_ProduceProductDataTable();
            this.Tables.Add(this.tabletblSTORE_ProduceProduct);
            this.tabletblSTORE_ProduceStepPerson = new tblSTORE_ProduceStepPersonDataTable();
            this.Tables.Add(this.tabletblSTORE_ProduceStepPerson);
            this.tabletblSTORE_StoreIOFacture = new tblSTORE_StoreIOFactureDataTable();
            this.Tables.Add(this.tabletblSTORE_StoreIOFacture);
            this.tabletblSTORE_StoreIOFactureDetails = new tblSTORE_StoreIOFactureDetailsDataTable();
            this.Tables.Add(this.tabletblSTORE_StoreIOFactureDetails);
            this.tabletblSTORE_DynamicNameLogo = new tblSTORE_DynamicNameLogoDataTable();
            this.Tables.Add(this.tabletblSTORE_DynamicNameLogo);
            this.tabletblSTORE_DynamicNameLogoDetails = new tblSTORE_DynamicNameLogoDetailsDataTable();
            this.Tables.Add(this.tabletblSTORE_DynamicNameLogoDetails);
            this.relationFK_tblSTORE_DynamicShelf_tblSTORE_DynamicStores = new global::System.Data.DataRelation("FK_tblSTORE_DynamicShelf_tblSTORE_DynamicStores", new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_DynamicStores.StoreIDColumn}, new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_DynamicShelf.StoreIDColumn}, false);
            this.Relations.Add(this.relationFK_tblSTORE_DynamicShelf_tblSTORE_DynamicStores);
            this.relationFK_tblSTORE_BuyFactureDetails_tblSTORE_BuyFacture = new global::System.Data.DataRelation("FK_tblSTORE_BuyFactureDetails_tblSTORE_BuyFacture", new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_BuyFacture.FormIDColumn}, new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_BuyFactureDetails.ParentFactureIDColumn}, false);
            this.Relations.Add(this.relationFK_tblSTORE_BuyFactureDetails_tblSTORE_BuyFacture);
            this.relationFK_tblSTORE_SellFacturesDetails_tblSTORE_SellFacture = new global::System.Data.DataRelation("FK_tblSTORE_SellFacturesDetails_tblSTORE_SellFacture", new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_SellFacture.FormIDColumn}, new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_SellFacturesDetails.ParentFactureIDColumn}, false);
            this.Relations.Add(this.relationFK_tblSTORE_SellFacturesDetails_tblSTORE_SellFacture);
            this.relationFK_tblSTORE_DynamicStoreOperator_tblSTORE_DynamicStores = new global::System.Data.DataRelation("FK_tblSTORE_DynamicStoreOperator_tblSTORE_DynamicStores", new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_DynamicStores.StoreIDColumn}, new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_DynamicStoreOperator.StoreIDColumn}, false);
            this.Relations.Add(this.relationFK_tblSTORE_DynamicStoreOperator_tblSTORE_DynamicStores);
            this.relationFK_tblSTORE_PackFormDetails_tblSTORE_PackForm = new global::System.Data.DataRelation("FK_tblSTORE_PackFormDetails_tblSTORE_PackForm", new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_PackForm.FormIDColumn}, new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_PackFormDetails.ParentFormIDColumn}, false);
            this.Relations.Add(this.relationFK_tblSTORE_PackFormDetails_tblSTORE_PackForm);
            this.relationFK_tblSTORE_ProduceComponents_tblSTORE_ProduceForm = new global::System.Data.DataRelation("FK_tblSTORE_ProduceComponents_tblSTORE_ProduceForm", new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_ProduceForm.FormIDColumn}, new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_ProduceComponents.ParentFormIDColumn}, false);
            this.Relations.Add(this.relationFK_tblSTORE_ProduceComponents_tblSTORE_ProduceForm);
            this.relationFK_tblSTORE_ProduceProduct_tblSTORE_ProduceForm = new global::System.Data.DataRelation("FK_tblSTORE_ProduceProduct_tblSTORE_ProduceForm", new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_ProduceForm.FormIDColumn}, new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_ProduceProduct.ParentFormIDColumn}, false);
            this.Relations.Add(this.relationFK_tblSTORE_ProduceProduct_tblSTORE_ProduceForm);
            this.relationFK_tblSTORE_ProduceStepPerson_tblSTORE_ProduceForm = new global::System.Data.DataRelation("FK_tblSTORE_ProduceStepPerson_tblSTORE_ProduceForm", new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_ProduceForm.FormIDColumn}, new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_ProduceStepPerson.ParentFormIDColumn}, false);
            this.Relations.Add(this.relationFK_tblSTORE_ProduceStepPerson_tblSTORE_ProduceForm);
            this.relationFK_tblSTORE_StoreIOFactureDetails_tblSTORE_StoreIOFacture = new global::System.Data.DataRelation("FK_tblSTORE_StoreIOFactureDetails_tblSTORE_StoreIOFacture", new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_StoreIOFacture.FormIDColumn}, new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_StoreIOFactureDetails.ParentFormIDColumn}, false);
            this.Relations.Add(this.relationFK_tblSTORE_StoreIOFactureDetails_tblSTORE_StoreIOFacture);
            this.relationFK_tblSTORE_DynamicNameLogoDetails_tblSTORE_DynamicNameLogo = new global::System.Data.DataRelation("FK_tblSTORE_DynamicNameLogoDetails_tblSTORE_DynamicNameLogo", new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_DynamicNameLogo.CompanyNameColumn}, new global::System.Data.DataColumn[] {
                        this.tabletblSTORE_DynamicNameLogoDetails.CompanyNameColumn}, false);
            this.Relations.Add(this.relationFK_tblSTORE_DynamicNameLogoDetails_tblSTORE_DynamicNameLogo);
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_MontageSteps() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_DynamicComments() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_DynamicStores() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_DynamicShelf() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_StoreCounts() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_DynamicBank() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_StoreSerials() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_StoreHistory() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_BuyFacture() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_BuyFactureDetails() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_SellFacture() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_SellFacturesDetails() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_DynamicStoreOperator() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_DynamicStoreIO() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_FinanceForm() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_FinancialCP() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_FinancialTransacts() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_PackForm() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_PackFormDetails() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_ProduceComponents() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_ProduceForm() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_ProduceProduct() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_ProduceStepPerson() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_StoreIOFacture() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_StoreIOFactureDetails() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_DynamicNameLogo() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private bool ShouldSerializetblSTORE_DynamicNameLogoDetails() {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void SchemaChanged(object sender, global::System.ComponentModel.CollectionChangeEventArgs e) {
            if ((e.Action == global::System.ComponentModel.CollectionChangeAction.Remove)) {
                this.InitVars();
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedDataSetSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
            Norvivex_StoreDataSet ds = new Norvivex_StoreDataSet();
            global::System.Xml.Schema.XmlSchemaComplexType type = new global::System.Xml.Schema.XmlSchemaComplexType();
            global::System.Xml.Schema.XmlSchemaSequence sequence = new global::System.Xml.Schema.XmlSchemaSequence();
            xs.Add(ds.GetSchemaSerializable());
            global::System.Xml.Schema.XmlSchemaAny any = new global::System.Xml.Schema.XmlSchemaAny();
            any.Namespace = ds.Namespace;
            sequence.Items.Add(any);
            type.Particle = sequence;
            return type;
        }
        
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        [global::System.Serializable()]
        public partial class tblSTORE_MontageStepsDataTable : global::System.Data.DataTable, global::System.Collections.IEnumerable {
            
            private global::System.Data.DataColumn columnID;
            
            private global::System.Data.DataColumn columnProductID;
            
            private global::System.Data.DataColumn columnStepName;
            
            private global::System.Data.DataColumn columnComment;

            private tblSTORE_MontageStepsRowChangeEventHandler tblSTORE_MontageStepsRowChangingEvent;

            private tblSTORE_MontageStepsRowChangeEventHandler tblSTORE_MontageStepsRowChangedEvent;

            private tblSTORE_MontageStepsRowChangeEventHandler tblSTORE_MontageStepsRowDeletingEvent;

            private tblSTORE_MontageStepsRowChangeEventHandler tblSTORE_MontageStepsRowDeletedEvent;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public tblSTORE_MontageStepsDataTable() {
                this.TableName = "tblSTORE_MontageSteps";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal tblSTORE_MontageStepsDataTable(global::System.Data.DataTable table) {
                this.TableName = table.TableName;
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) {
                    this.CaseSensitive = table.CaseSensitive;
                }
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) {
                    this.Locale = table.Locale;
                }
                if ((table.Namespace != table.DataSet.Namespace)) {
                    this.Namespace = table.Namespace;
                }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected tblSTORE_MontageStepsDataTable(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : 
                    base(info, context) {
                this.InitVars();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn IDColumn {
                get {
                    return this.columnID;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn ProductIDColumn {
                get {
                    return this.columnProductID;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn StepNameColumn {
                get {
                    return this.columnStepName;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public global::System.Data.DataColumn CommentColumn {
                get {
                    return this.columnComment;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get {
                    return this.Rows.Count;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public tblSTORE_MontageStepsRow this[int index] {
                get {
                    return ((tblSTORE_MontageStepsRow)(this.Rows[index]));
                }
            }

            public event tblSTORE_MontageStepsRowChangeEventHandler tblSTORE_MontageStepsRowChanging {
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                add {
                    this.tblSTORE_MontageStepsRowChangingEvent += value;
                }
                
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                remove {
                    this.tblSTORE_MontageStepsRowChangingEvent -= value;
                }
            }
            
            public event tblSTORE_MontageStepsRowChangeEventHandler tblSTORE_MontageStepsRowChanged {
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                add {
                    this.tblSTORE_MontageStepsRowChangedEvent += value;
                }
                
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                remove {
                    this.tblSTORE_MontageStepsRowChangedEvent -= value;
                }
            }
            
            public event tblSTORE_MontageStepsRowChangeEventHandler tblSTORE_MontageStepsRowDeleting {
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                add {
                    this.tblSTORE_MontageStepsRowDeletingEvent += value;
                }
                
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                remove {
                    this.tblSTORE_MontageStepsRowDeletingEvent -= value;
                }
            }
            
            public event tblSTORE_MontageStepsRowChangeEventHandler tblSTORE_MontageStepsRowDeleted {
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                add {
                    this.tblSTORE_MontageStepsRowDeletedEvent += value;
                }
                
                [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
                remove {
                    this.tblSTORE_MontageStepsRowDeletedEvent -= value;
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void AddtblSTORE_MontageStepsRow(tblSTORE_MontageStepsRow row) {
                this.Rows.Add(row);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public tblSTORE_MontageStepsRow AddtblSTORE_MontageStepsRow(int ProductID, string StepName, string Comment) {
                tblSTORE_MontageStepsRow rowtblSTORE_MontageStepsRow = ((tblSTORE_MontageStepsRow)(this.NewRow()));
                object[] columnValuesArray = new object[] {
                        null,
                        ProductID,
                        StepName,
                        Comment};
                rowtblSTORE_MontageStepsRow.ItemArray = columnValuesArray;
                this.Rows.Add(rowtblSTORE_MontageStepsRow);
                return rowtblSTORE_MontageStepsRow;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public tblSTORE_MontageStepsRow FindByID(decimal ID) {
                return ((tblSTORE_MontageStepsRow)(this.Rows.Find(new object[] {
                            ID})));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public virtual global::System.Collections.IEnumerator GetEnumerator() {
                return this.Rows.GetEnumerator();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public override global::System.Data.DataTable Clone() {
                tblSTORE_MontageStepsDataTable cln = ((tblSTORE_MontageStepsDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Data.DataTable CreateInstance() {
                return new tblSTORE_MontageStepsDataTable();
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            internal void InitVars() {
                this.columnID = base.Columns["ID"];
                this.columnProductID = base.Columns["ProductID"];
                this.columnStepName = base.Columns["StepName"];
                this.columnComment = base.Columns["Comment"];
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            private void InitClass() {
                this.columnID = new global::System.Data.DataColumn("ID", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID);
                this.columnProductID = new global::System.Data.DataColumn("ProductID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnProductID);
                this.columnStepName = new global::System.Data.DataColumn("StepName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnStepName);
                this.columnComment = new global::System.Data.DataColumn("Comment", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnComment);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID}, true));
                this.columnID.AutoIncrement = true;
                this.columnID.AllowDBNull = false;
                this.columnID.ReadOnly = true;
                this.columnID.Unique = true;
                this.columnStepName.MaxLength = 50;
                this.columnComment.MaxLength = 50;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public tblSTORE_MontageStepsRow NewtblSTORE_MontageStepsRow() {
                return ((tblSTORE_MontageStepsRow)(this.NewRow()));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new tblSTORE_MontageStepsRow(builder);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override global::System.Type GetRowType() {
                return typeof(tblSTORE_MontageStepsRow);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.tblSTORE_MontageStepsRowChangedEvent != null)) {
                    this.tblSTORE_MontageStepsRowChangedEvent(this, new tblSTORE_MontageStepsRowChangeEvent(((tblSTORE_MontageStepsRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.tblSTORE_MontageStepsRowChangingEvent != null)) {
                    this.tblSTORE_MontageStepsRowChangingEvent(this, new tblSTORE_MontageStepsRowChangeEvent(((tblSTORE_MontageStepsRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.tblSTORE_MontageStepsRowDeletedEvent != null)) {
                    this.tblSTORE_MontageStepsRowDeletedEvent(this, new tblSTORE_MontageStepsRowChangeEvent(((tblSTORE_MontageStepsRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.tblSTORE_MontageStepsRowDeletingEvent != null)) {
                    this.tblSTORE_MontageStepsRowDeletingEvent(this, new tblSTORE_MontageStepsRowChangeEvent(((tblSTORE_MontageStepsRow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            public void RemovetblSTORE_MontageStepsRow(tblSTORE_MontageStepsRow row) {
                this.Rows.Remove(row);
            }
        }
    }
}

#pragma warning restore 1591
