namespace VELLENO.WebServiceProxy {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class ProcessParamManagerSoapClient : System.ServiceModel.ClientBase<ProcessParamManagerSoap>, ProcessParamManagerSoap {
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginCreateProcessDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndCreateProcessDelegate;
        
        private System.Threading.SendOrPostCallback onCreateProcessCompletedDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginGetHostDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndGetHostDelegate;
        
        private System.Threading.SendOrPostCallback onGetHostCompletedDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginUpdateProcessDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndUpdateProcessDelegate;
        
        private System.Threading.SendOrPostCallback onUpdateProcessCompletedDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginSetConformDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndSetConformDelegate;
        
        private System.Threading.SendOrPostCallback onSetConformCompletedDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginDeleteBronRazmDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndDeleteBronRazmDelegate;
        
        private System.Threading.SendOrPostCallback onDeleteBronRazmCompletedDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginDeleteProcessDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndDeleteProcessDelegate;
        
        private System.Threading.SendOrPostCallback onDeleteProcessCompletedDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginGetPictureDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndGetPictureDelegate;
        
        private System.Threading.SendOrPostCallback onGetPictureCompletedDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginUpdateRazmDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndUpdateRazmDelegate;
        
        private System.Threading.SendOrPostCallback onUpdateRazmCompletedDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginRetrieveProcessDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndRetrieveProcessDelegate;
        
        private System.Threading.SendOrPostCallback onRetrieveProcessCompletedDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginRetrieveUserDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndRetrieveUserDelegate;
        
        private System.Threading.SendOrPostCallback onRetrieveUserCompletedDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginRetrieveRazmDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndRetrieveRazmDelegate;
        
        private System.Threading.SendOrPostCallback onRetrieveRazmCompletedDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginRetrieveRazmFilterDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndRetrieveRazmFilterDelegate;
        
        private System.Threading.SendOrPostCallback onRetrieveRazmFilterCompletedDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginRetrieveBronDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndRetrieveBronDelegate;
        
        private System.Threading.SendOrPostCallback onRetrieveBronCompletedDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginRetrieveDistrictDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndRetrieveDistrictDelegate;
        
        private System.Threading.SendOrPostCallback onRetrieveDistrictCompletedDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginRetrieveTipDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndRetrieveTipDelegate;
        
        private System.Threading.SendOrPostCallback onRetrieveTipCompletedDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginRetrieveFormatDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndRetrieveFormatDelegate;
        
        private System.Threading.SendOrPostCallback onRetrieveFormatCompletedDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginUploadPictureDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndUploadPictureDelegate;
        
        private System.Threading.SendOrPostCallback onUploadPictureCompletedDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginRetrievePeriodDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndRetrievePeriodDelegate;
        
        private System.Threading.SendOrPostCallback onRetrievePeriodCompletedDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginOpenDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndOpenDelegate;
        
        private System.Threading.SendOrPostCallback onOpenCompletedDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate onBeginCloseDelegate;
        
        private System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate onEndCloseDelegate;
        
        private System.Threading.SendOrPostCallback onCloseCompletedDelegate;
        
        public event System.EventHandler<CreateProcessCompletedEventArgs> CreateProcessCompleted;
        
        public event System.EventHandler<GetHostCompletedEventArgs> GetHostCompleted;
        
        public event System.EventHandler<UpdateProcessCompletedEventArgs> UpdateProcessCompleted;
        
        public event System.EventHandler<SetConformCompletedEventArgs> SetConformCompleted;
        
        public event System.EventHandler<DeleteBronRazmCompletedEventArgs> DeleteBronRazmCompleted;
        
        public event System.EventHandler<DeleteProcessCompletedEventArgs> DeleteProcessCompleted;
        
        public event System.EventHandler<GetPictureCompletedEventArgs> GetPictureCompleted;
        
        public event System.EventHandler<UpdateRazmCompletedEventArgs> UpdateRazmCompleted;
        
        public event System.EventHandler<RetrieveProcessCompletedEventArgs> RetrieveProcessCompleted;
        
        public event System.EventHandler<RetrieveUserCompletedEventArgs> RetrieveUserCompleted;
        
        public event System.EventHandler<RetrieveRazmCompletedEventArgs> RetrieveRazmCompleted;
        
        public event System.EventHandler<RetrieveRazmFilterCompletedEventArgs> RetrieveRazmFilterCompleted;
        
        public event System.EventHandler<RetrieveBronCompletedEventArgs> RetrieveBronCompleted;
        
        public event System.EventHandler<RetrieveDistrictCompletedEventArgs> RetrieveDistrictCompleted;
        
        public event System.EventHandler<RetrieveTipCompletedEventArgs> RetrieveTipCompleted;
        
        public event System.EventHandler<RetrieveFormatCompletedEventArgs> RetrieveFormatCompleted;
        
        public event System.EventHandler<UploadPictureCompletedEventArgs> UploadPictureCompleted;
        
        public event System.EventHandler<RetrievePeriodCompletedEventArgs> RetrievePeriodCompleted;
        
        public event System.EventHandler<System.ComponentModel.AsyncCompletedEventArgs> OpenCompleted;
        
        public event System.EventHandler<System.ComponentModel.AsyncCompletedEventArgs> CloseCompleted;

        public ProcessParamManagerSoapClient() {
        }
        
        public ProcessParamManagerSoapClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public ProcessParamManagerSoapClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public ProcessParamManagerSoapClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public ProcessParamManagerSoapClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        public System.Net.CookieContainer CookieContainer {
            get {
                System.ServiceModel.Channels.IHttpCookieContainerManager httpCookieContainerManager = this.InnerChannel.GetProperty<System.ServiceModel.Channels.IHttpCookieContainerManager>();
                if ((httpCookieContainerManager != null)) {
                    return httpCookieContainerManager.CookieContainer;
                }
                else {
                    return null;
                }
            }
            set {
                System.ServiceModel.Channels.IHttpCookieContainerManager httpCookieContainerManager = this.InnerChannel.GetProperty<System.ServiceModel.Channels.IHttpCookieContainerManager>();
                if ((httpCookieContainerManager != null)) {
                    httpCookieContainerManager.CookieContainer = value;
                }
                else {
                    throw new System.InvalidOperationException("Unable to set the CookieContainer. Please make sure the binding contains an HttpCookieC" +
                            "ontainerBindingElement.");
                }
            }
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult ProcessParamManagerSoap.BeginCreateProcess(CreateProcessRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginCreateProcess(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginCreateProcess(string xmlContent, string tipBroni, System.AsyncCallback callback, object asyncState) {
            CreateProcessRequest inValue = new CreateProcessRequest();
            inValue.Body = new CreateProcessRequestBody();
            inValue.Body.xmlContent = xmlContent;
            inValue.Body.tipBroni = tipBroni;
            return ((ProcessParamManagerSoap)(this)).BeginCreateProcess(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        CreateProcessResponse ProcessParamManagerSoap.EndCreateProcess(System.IAsyncResult result) {
            return base.Channel.EndCreateProcess(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndCreateProcess(System.IAsyncResult result) {
            CreateProcessResponse retVal = ((ProcessParamManagerSoap)(this)).EndCreateProcess(result);
            return retVal.Body.CreateProcessResult;
        }
        
        private System.IAsyncResult OnBeginCreateProcess(object[] inValues, System.AsyncCallback callback, object asyncState) {
            string xmlContent = ((string)(inValues[0]));
            string tipBroni = ((string)(inValues[1]));
            return this.BeginCreateProcess(xmlContent, tipBroni, callback, asyncState);
        }
        
        private object[] OnEndCreateProcess(System.IAsyncResult result) {
            string retVal = this.EndCreateProcess(result);
            return new object[] {
                    retVal};
        }
        
        private void OnCreateProcessCompleted(object state) {
            if ((this.CreateProcessCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.CreateProcessCompleted(this, new CreateProcessCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void CreateProcessAsync(string xmlContent, string tipBroni) {
            this.CreateProcessAsync(xmlContent, tipBroni, null);
        }
        
        public void CreateProcessAsync(string xmlContent, string tipBroni, object userState) {
            if ((this.onBeginCreateProcessDelegate == null)) {
                this.onBeginCreateProcessDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginCreateProcess);
            }
            if ((this.onEndCreateProcessDelegate == null)) {
                this.onEndCreateProcessDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndCreateProcess);
            }
            if ((this.onCreateProcessCompletedDelegate == null)) {
                this.onCreateProcessCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnCreateProcessCompleted);
            }
            base.InvokeAsync(this.onBeginCreateProcessDelegate, new object[] {
                        xmlContent,
                        tipBroni}, this.onEndCreateProcessDelegate, this.onCreateProcessCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult ProcessParamManagerSoap.BeginGetHost(GetHostRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginGetHost(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginGetHost(System.AsyncCallback callback, object asyncState) {
            GetHostRequest inValue = new GetHostRequest();
            inValue.Body = new GetHostRequestBody();
            return ((ProcessParamManagerSoap)(this)).BeginGetHost(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetHostResponse ProcessParamManagerSoap.EndGetHost(System.IAsyncResult result) {
            return base.Channel.EndGetHost(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndGetHost(System.IAsyncResult result) {
            GetHostResponse retVal = ((ProcessParamManagerSoap)(this)).EndGetHost(result);
            return retVal.Body.GetHostResult;
        }
        
        private System.IAsyncResult OnBeginGetHost(object[] inValues, System.AsyncCallback callback, object asyncState) {
            return this.BeginGetHost(callback, asyncState);
        }
        
        private object[] OnEndGetHost(System.IAsyncResult result) {
            string retVal = this.EndGetHost(result);
            return new object[] {
                    retVal};
        }
        
        private void OnGetHostCompleted(object state) {
            if ((this.GetHostCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.GetHostCompleted(this, new GetHostCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void GetHostAsync() {
            this.GetHostAsync(null);
        }
        
        public void GetHostAsync(object userState) {
            if ((this.onBeginGetHostDelegate == null)) {
                this.onBeginGetHostDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginGetHost);
            }
            if ((this.onEndGetHostDelegate == null)) {
                this.onEndGetHostDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndGetHost);
            }
            if ((this.onGetHostCompletedDelegate == null)) {
                this.onGetHostCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnGetHostCompleted);
            }
            base.InvokeAsync(this.onBeginGetHostDelegate, null, this.onEndGetHostDelegate, this.onGetHostCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult ProcessParamManagerSoap.BeginUpdateProcess(UpdateProcessRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginUpdateProcess(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginUpdateProcess(string id, string tipBroni, System.AsyncCallback callback, object asyncState) {
            UpdateProcessRequest inValue = new UpdateProcessRequest();
            inValue.Body = new UpdateProcessRequestBody();
            inValue.Body.id = id;
            inValue.Body.tipBroni = tipBroni;
            return ((ProcessParamManagerSoap)(this)).BeginUpdateProcess(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        UpdateProcessResponse ProcessParamManagerSoap.EndUpdateProcess(System.IAsyncResult result) {
            return base.Channel.EndUpdateProcess(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndUpdateProcess(System.IAsyncResult result) {
            UpdateProcessResponse retVal = ((ProcessParamManagerSoap)(this)).EndUpdateProcess(result);
            return retVal.Body.UpdateProcessResult;
        }
        
        private System.IAsyncResult OnBeginUpdateProcess(object[] inValues, System.AsyncCallback callback, object asyncState) {
            string id = ((string)(inValues[0]));
            string tipBroni = ((string)(inValues[1]));
            return this.BeginUpdateProcess(id, tipBroni, callback, asyncState);
        }
        
        private object[] OnEndUpdateProcess(System.IAsyncResult result) {
            string retVal = this.EndUpdateProcess(result);
            return new object[] {
                    retVal};
        }
        
        private void OnUpdateProcessCompleted(object state) {
            if ((this.UpdateProcessCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.UpdateProcessCompleted(this, new UpdateProcessCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void UpdateProcessAsync(string id, string tipBroni) {
            this.UpdateProcessAsync(id, tipBroni, null);
        }
        
        public void UpdateProcessAsync(string id, string tipBroni, object userState) {
            if ((this.onBeginUpdateProcessDelegate == null)) {
                this.onBeginUpdateProcessDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginUpdateProcess);
            }
            if ((this.onEndUpdateProcessDelegate == null)) {
                this.onEndUpdateProcessDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndUpdateProcess);
            }
            if ((this.onUpdateProcessCompletedDelegate == null)) {
                this.onUpdateProcessCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnUpdateProcessCompleted);
            }
            base.InvokeAsync(this.onBeginUpdateProcessDelegate, new object[] {
                        id,
                        tipBroni}, this.onEndUpdateProcessDelegate, this.onUpdateProcessCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult ProcessParamManagerSoap.BeginSetConform(SetConformRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginSetConform(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginSetConform(string Gorod, string Rayon, string Tip, string Period, System.AsyncCallback callback, object asyncState) {
            SetConformRequest inValue = new SetConformRequest();
            inValue.Body = new SetConformRequestBody();
            inValue.Body.Gorod = Gorod;
            inValue.Body.Rayon = Rayon;
            inValue.Body.Tip = Tip;
            inValue.Body.Period = Period;
            return ((ProcessParamManagerSoap)(this)).BeginSetConform(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        SetConformResponse ProcessParamManagerSoap.EndSetConform(System.IAsyncResult result) {
            return base.Channel.EndSetConform(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndSetConform(System.IAsyncResult result) {
            SetConformResponse retVal = ((ProcessParamManagerSoap)(this)).EndSetConform(result);
            return retVal.Body.SetConformResult;
        }
        
        private System.IAsyncResult OnBeginSetConform(object[] inValues, System.AsyncCallback callback, object asyncState) {
            string Gorod = ((string)(inValues[0]));
            string Rayon = ((string)(inValues[1]));
            string Tip = ((string)(inValues[2]));
            string Period = ((string)(inValues[3]));
            return this.BeginSetConform(Gorod, Rayon, Tip, Period, callback, asyncState);
        }
        
        private object[] OnEndSetConform(System.IAsyncResult result) {
            string retVal = this.EndSetConform(result);
            return new object[] {
                    retVal};
        }
        
        private void OnSetConformCompleted(object state) {
            if ((this.SetConformCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.SetConformCompleted(this, new SetConformCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void SetConformAsync(string Gorod, string Rayon, string Tip, string Period) {
            this.SetConformAsync(Gorod, Rayon, Tip, Period, null);
        }
        
        public void SetConformAsync(string Gorod, string Rayon, string Tip, string Period, object userState) {
            if ((this.onBeginSetConformDelegate == null)) {
                this.onBeginSetConformDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginSetConform);
            }
            if ((this.onEndSetConformDelegate == null)) {
                this.onEndSetConformDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndSetConform);
            }
            if ((this.onSetConformCompletedDelegate == null)) {
                this.onSetConformCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnSetConformCompleted);
            }
            base.InvokeAsync(this.onBeginSetConformDelegate, new object[] {
                        Gorod,
                        Rayon,
                        Tip,
                        Period}, this.onEndSetConformDelegate, this.onSetConformCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult ProcessParamManagerSoap.BeginDeleteBronRazm(DeleteBronRazmRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginDeleteBronRazm(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginDeleteBronRazm(string id, System.AsyncCallback callback, object asyncState) {
            DeleteBronRazmRequest inValue = new DeleteBronRazmRequest();
            inValue.Body = new DeleteBronRazmRequestBody();
            inValue.Body.id = id;
            return ((ProcessParamManagerSoap)(this)).BeginDeleteBronRazm(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        DeleteBronRazmResponse ProcessParamManagerSoap.EndDeleteBronRazm(System.IAsyncResult result) {
            return base.Channel.EndDeleteBronRazm(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndDeleteBronRazm(System.IAsyncResult result) {
            DeleteBronRazmResponse retVal = ((ProcessParamManagerSoap)(this)).EndDeleteBronRazm(result);
            return retVal.Body.DeleteBronRazmResult;
        }
        
        private System.IAsyncResult OnBeginDeleteBronRazm(object[] inValues, System.AsyncCallback callback, object asyncState) {
            string id = ((string)(inValues[0]));
            return this.BeginDeleteBronRazm(id, callback, asyncState);
        }
        
        private object[] OnEndDeleteBronRazm(System.IAsyncResult result) {
            string retVal = this.EndDeleteBronRazm(result);
            return new object[] {
                    retVal};
        }
        
        private void OnDeleteBronRazmCompleted(object state) {
            if ((this.DeleteBronRazmCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.DeleteBronRazmCompleted(this, new DeleteBronRazmCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void DeleteBronRazmAsync(string id) {
            this.DeleteBronRazmAsync(id, null);
        }
        
        public void DeleteBronRazmAsync(string id, object userState) {
            if ((this.onBeginDeleteBronRazmDelegate == null)) {
                this.onBeginDeleteBronRazmDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginDeleteBronRazm);
            }
            if ((this.onEndDeleteBronRazmDelegate == null)) {
                this.onEndDeleteBronRazmDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndDeleteBronRazm);
            }
            if ((this.onDeleteBronRazmCompletedDelegate == null)) {
                this.onDeleteBronRazmCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnDeleteBronRazmCompleted);
            }
            base.InvokeAsync(this.onBeginDeleteBronRazmDelegate, new object[] {
                        id}, this.onEndDeleteBronRazmDelegate, this.onDeleteBronRazmCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult ProcessParamManagerSoap.BeginDeleteProcess(DeleteProcessRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginDeleteProcess(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginDeleteProcess(string idBron, System.AsyncCallback callback, object asyncState) {
            DeleteProcessRequest inValue = new DeleteProcessRequest();
            inValue.Body = new DeleteProcessRequestBody();
            inValue.Body.idBron = idBron;
            return ((ProcessParamManagerSoap)(this)).BeginDeleteProcess(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        DeleteProcessResponse ProcessParamManagerSoap.EndDeleteProcess(System.IAsyncResult result) {
            return base.Channel.EndDeleteProcess(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndDeleteProcess(System.IAsyncResult result) {
            DeleteProcessResponse retVal = ((ProcessParamManagerSoap)(this)).EndDeleteProcess(result);
            return retVal.Body.DeleteProcessResult;
        }
        
        private System.IAsyncResult OnBeginDeleteProcess(object[] inValues, System.AsyncCallback callback, object asyncState) {
            string idBron = ((string)(inValues[0]));
            return this.BeginDeleteProcess(idBron, callback, asyncState);
        }
        
        private object[] OnEndDeleteProcess(System.IAsyncResult result) {
            string retVal = this.EndDeleteProcess(result);
            return new object[] {
                    retVal};
        }
        
        private void OnDeleteProcessCompleted(object state) {
            if ((this.DeleteProcessCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.DeleteProcessCompleted(this, new DeleteProcessCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void DeleteProcessAsync(string idBron) {
            this.DeleteProcessAsync(idBron, null);
        }
        
        public void DeleteProcessAsync(string idBron, object userState) {
            if ((this.onBeginDeleteProcessDelegate == null)) {
                this.onBeginDeleteProcessDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginDeleteProcess);
            }
            if ((this.onEndDeleteProcessDelegate == null)) {
                this.onEndDeleteProcessDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndDeleteProcess);
            }
            if ((this.onDeleteProcessCompletedDelegate == null)) {
                this.onDeleteProcessCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnDeleteProcessCompleted);
            }
            base.InvokeAsync(this.onBeginDeleteProcessDelegate, new object[] {
                        idBron}, this.onEndDeleteProcessDelegate, this.onDeleteProcessCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult ProcessParamManagerSoap.BeginGetPicture(GetPictureRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginGetPicture(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginGetPicture(string imageName, int length, System.AsyncCallback callback, object asyncState) {
            GetPictureRequest inValue = new GetPictureRequest();
            inValue.Body = new GetPictureRequestBody();
            inValue.Body.imageName = imageName;
            inValue.Body.length = length;
            return ((ProcessParamManagerSoap)(this)).BeginGetPicture(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetPictureResponse ProcessParamManagerSoap.EndGetPicture(System.IAsyncResult result) {
            return base.Channel.EndGetPicture(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndGetPicture(System.IAsyncResult result, out string imageName, out byte[] image) {
            GetPictureResponse retVal = ((ProcessParamManagerSoap)(this)).EndGetPicture(result);
            imageName = retVal.Body.imageName;
            image = retVal.Body.image;
            return retVal.Body.GetPictureResult;
        }
        
        private System.IAsyncResult OnBeginGetPicture(object[] inValues, System.AsyncCallback callback, object asyncState) {
            string imageName = ((string)(inValues[0]));
            int length = ((int)(inValues[1]));
            return this.BeginGetPicture(imageName, length, callback, asyncState);
        }
        
        private object[] OnEndGetPicture(System.IAsyncResult result) {
            string imageName;
            byte[] image;
            string retVal = this.EndGetPicture(result, out imageName, out image);
            return new object[] {
                    imageName,
                    image,
                    retVal};
        }
        
        private void OnGetPictureCompleted(object state) {
            if ((this.GetPictureCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.GetPictureCompleted(this, new GetPictureCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void GetPictureAsync(string imageName, int length) {
            this.GetPictureAsync(imageName, length, null);
        }
        
        public void GetPictureAsync(string imageName, int length, object userState) {
            if ((this.onBeginGetPictureDelegate == null)) {
                this.onBeginGetPictureDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginGetPicture);
            }
            if ((this.onEndGetPictureDelegate == null)) {
                this.onEndGetPictureDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndGetPicture);
            }
            if ((this.onGetPictureCompletedDelegate == null)) {
                this.onGetPictureCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnGetPictureCompleted);
            }
            base.InvokeAsync(this.onBeginGetPictureDelegate, new object[] {
                        imageName,
                        length}, this.onEndGetPictureDelegate, this.onGetPictureCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult ProcessParamManagerSoap.BeginUpdateRazm(UpdateRazmRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginUpdateRazm(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginUpdateRazm(string xmlRazm, System.AsyncCallback callback, object asyncState) {
            UpdateRazmRequest inValue = new UpdateRazmRequest();
            inValue.Body = new UpdateRazmRequestBody();
            inValue.Body.xmlRazm = xmlRazm;
            return ((ProcessParamManagerSoap)(this)).BeginUpdateRazm(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        UpdateRazmResponse ProcessParamManagerSoap.EndUpdateRazm(System.IAsyncResult result) {
            return base.Channel.EndUpdateRazm(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndUpdateRazm(System.IAsyncResult result) {
            UpdateRazmResponse retVal = ((ProcessParamManagerSoap)(this)).EndUpdateRazm(result);
            return retVal.Body.UpdateRazmResult;
        }
        
        private System.IAsyncResult OnBeginUpdateRazm(object[] inValues, System.AsyncCallback callback, object asyncState) {
            string xmlRazm = ((string)(inValues[0]));
            return this.BeginUpdateRazm(xmlRazm, callback, asyncState);
        }
        
        private object[] OnEndUpdateRazm(System.IAsyncResult result) {
            string retVal = this.EndUpdateRazm(result);
            return new object[] {
                    retVal};
        }
        
        private void OnUpdateRazmCompleted(object state) {
            if ((this.UpdateRazmCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.UpdateRazmCompleted(this, new UpdateRazmCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void UpdateRazmAsync(string xmlRazm) {
            this.UpdateRazmAsync(xmlRazm, null);
        }
        
        public void UpdateRazmAsync(string xmlRazm, object userState) {
            if ((this.onBeginUpdateRazmDelegate == null)) {
                this.onBeginUpdateRazmDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginUpdateRazm);
            }
            if ((this.onEndUpdateRazmDelegate == null)) {
                this.onEndUpdateRazmDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndUpdateRazm);
            }
            if ((this.onUpdateRazmCompletedDelegate == null)) {
                this.onUpdateRazmCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnUpdateRazmCompleted);
            }
            base.InvokeAsync(this.onBeginUpdateRazmDelegate, new object[] {
                        xmlRazm}, this.onEndUpdateRazmDelegate, this.onUpdateRazmCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult ProcessParamManagerSoap.BeginRetrieveProcess(RetrieveProcessRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRetrieveProcess(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginRetrieveProcess(int processId, System.AsyncCallback callback, object asyncState) {
            RetrieveProcessRequest inValue = new RetrieveProcessRequest();
            inValue.Body = new RetrieveProcessRequestBody();
            inValue.Body.processId = processId;
            return ((ProcessParamManagerSoap)(this)).BeginRetrieveProcess(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrieveProcessResponse ProcessParamManagerSoap.EndRetrieveProcess(System.IAsyncResult result) {
            return base.Channel.EndRetrieveProcess(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndRetrieveProcess(System.IAsyncResult result) {
            RetrieveProcessResponse retVal = ((ProcessParamManagerSoap)(this)).EndRetrieveProcess(result);
            return retVal.Body.RetrieveProcessResult;
        }
        
        private System.IAsyncResult OnBeginRetrieveProcess(object[] inValues, System.AsyncCallback callback, object asyncState) {
            int processId = ((int)(inValues[0]));
            return this.BeginRetrieveProcess(processId, callback, asyncState);
        }
        
        private object[] OnEndRetrieveProcess(System.IAsyncResult result) {
            string retVal = this.EndRetrieveProcess(result);
            return new object[] {
                    retVal};
        }
        
        private void OnRetrieveProcessCompleted(object state) {
            if ((this.RetrieveProcessCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.RetrieveProcessCompleted(this, new RetrieveProcessCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void RetrieveProcessAsync(int processId) {
            this.RetrieveProcessAsync(processId, null);
        }
        
        public void RetrieveProcessAsync(int processId, object userState) {
            if ((this.onBeginRetrieveProcessDelegate == null)) {
                this.onBeginRetrieveProcessDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginRetrieveProcess);
            }
            if ((this.onEndRetrieveProcessDelegate == null)) {
                this.onEndRetrieveProcessDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndRetrieveProcess);
            }
            if ((this.onRetrieveProcessCompletedDelegate == null)) {
                this.onRetrieveProcessCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnRetrieveProcessCompleted);
            }
            base.InvokeAsync(this.onBeginRetrieveProcessDelegate, new object[] {
                        processId}, this.onEndRetrieveProcessDelegate, this.onRetrieveProcessCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult ProcessParamManagerSoap.BeginRetrieveUser(RetrieveUserRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRetrieveUser(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginRetrieveUser(string userId, System.AsyncCallback callback, object asyncState) {
            RetrieveUserRequest inValue = new RetrieveUserRequest();
            inValue.Body = new RetrieveUserRequestBody();
            inValue.Body.userId = userId;
            return ((ProcessParamManagerSoap)(this)).BeginRetrieveUser(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrieveUserResponse ProcessParamManagerSoap.EndRetrieveUser(System.IAsyncResult result) {
            return base.Channel.EndRetrieveUser(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndRetrieveUser(System.IAsyncResult result) {
            RetrieveUserResponse retVal = ((ProcessParamManagerSoap)(this)).EndRetrieveUser(result);
            return retVal.Body.RetrieveUserResult;
        }
        
        private System.IAsyncResult OnBeginRetrieveUser(object[] inValues, System.AsyncCallback callback, object asyncState) {
            string userId = ((string)(inValues[0]));
            return this.BeginRetrieveUser(userId, callback, asyncState);
        }
        
        private object[] OnEndRetrieveUser(System.IAsyncResult result) {
            string retVal = this.EndRetrieveUser(result);
            return new object[] {
                    retVal};
        }
        
        private void OnRetrieveUserCompleted(object state) {
            if ((this.RetrieveUserCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.RetrieveUserCompleted(this, new RetrieveUserCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void RetrieveUserAsync(string userId) {
            this.RetrieveUserAsync(userId, null);
        }
        
        public void RetrieveUserAsync(string userId, object userState) {
            if ((this.onBeginRetrieveUserDelegate == null)) {
                this.onBeginRetrieveUserDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginRetrieveUser);
            }
            if ((this.onEndRetrieveUserDelegate == null)) {
                this.onEndRetrieveUserDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndRetrieveUser);
            }
            if ((this.onRetrieveUserCompletedDelegate == null)) {
                this.onRetrieveUserCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnRetrieveUserCompleted);
            }
            base.InvokeAsync(this.onBeginRetrieveUserDelegate, new object[] {
                        userId}, this.onEndRetrieveUserDelegate, this.onRetrieveUserCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult ProcessParamManagerSoap.BeginRetrieveRazm(RetrieveRazmRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRetrieveRazm(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginRetrieveRazm(string idProc, System.AsyncCallback callback, object asyncState) {
            RetrieveRazmRequest inValue = new RetrieveRazmRequest();
            inValue.Body = new RetrieveRazmRequestBody();
            inValue.Body.idProc = idProc;
            return ((ProcessParamManagerSoap)(this)).BeginRetrieveRazm(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrieveRazmResponse ProcessParamManagerSoap.EndRetrieveRazm(System.IAsyncResult result) {
            return base.Channel.EndRetrieveRazm(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndRetrieveRazm(System.IAsyncResult result) {
            RetrieveRazmResponse retVal = ((ProcessParamManagerSoap)(this)).EndRetrieveRazm(result);
            return retVal.Body.RetrieveRazmResult;
        }
        
        private System.IAsyncResult OnBeginRetrieveRazm(object[] inValues, System.AsyncCallback callback, object asyncState) {
            string idProc = ((string)(inValues[0]));
            return this.BeginRetrieveRazm(idProc, callback, asyncState);
        }
        
        private object[] OnEndRetrieveRazm(System.IAsyncResult result) {
            string retVal = this.EndRetrieveRazm(result);
            return new object[] {
                    retVal};
        }
        
        private void OnRetrieveRazmCompleted(object state) {
            if ((this.RetrieveRazmCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.RetrieveRazmCompleted(this, new RetrieveRazmCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void RetrieveRazmAsync(string idProc) {
            this.RetrieveRazmAsync(idProc, null);
        }
        
        public void RetrieveRazmAsync(string idProc, object userState) {
            if ((this.onBeginRetrieveRazmDelegate == null)) {
                this.onBeginRetrieveRazmDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginRetrieveRazm);
            }
            if ((this.onEndRetrieveRazmDelegate == null)) {
                this.onEndRetrieveRazmDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndRetrieveRazm);
            }
            if ((this.onRetrieveRazmCompletedDelegate == null)) {
                this.onRetrieveRazmCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnRetrieveRazmCompleted);
            }
            base.InvokeAsync(this.onBeginRetrieveRazmDelegate, new object[] {
                        idProc}, this.onEndRetrieveRazmDelegate, this.onRetrieveRazmCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult ProcessParamManagerSoap.BeginRetrieveRazmFilter(RetrieveRazmFilterRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRetrieveRazmFilter(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginRetrieveRazmFilter(string gorod, string period, string tip, System.AsyncCallback callback, object asyncState) {
            RetrieveRazmFilterRequest inValue = new RetrieveRazmFilterRequest();
            inValue.Body = new RetrieveRazmFilterRequestBody();
            inValue.Body.gorod = gorod;
            inValue.Body.period = period;
            inValue.Body.tip = tip;
            return ((ProcessParamManagerSoap)(this)).BeginRetrieveRazmFilter(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrieveRazmFilterResponse ProcessParamManagerSoap.EndRetrieveRazmFilter(System.IAsyncResult result) {
            return base.Channel.EndRetrieveRazmFilter(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndRetrieveRazmFilter(System.IAsyncResult result) {
            RetrieveRazmFilterResponse retVal = ((ProcessParamManagerSoap)(this)).EndRetrieveRazmFilter(result);
            return retVal.Body.RetrieveRazmFilterResult;
        }
        
        private System.IAsyncResult OnBeginRetrieveRazmFilter(object[] inValues, System.AsyncCallback callback, object asyncState) {
            string gorod = ((string)(inValues[0]));
            string period = ((string)(inValues[1]));
            string tip = ((string)(inValues[2]));
            return this.BeginRetrieveRazmFilter(gorod, period, tip, callback, asyncState);
        }
        
        private object[] OnEndRetrieveRazmFilter(System.IAsyncResult result) {
            string retVal = this.EndRetrieveRazmFilter(result);
            return new object[] {
                    retVal};
        }
        
        private void OnRetrieveRazmFilterCompleted(object state) {
            if ((this.RetrieveRazmFilterCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.RetrieveRazmFilterCompleted(this, new RetrieveRazmFilterCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void RetrieveRazmFilterAsync(string gorod, string period, string tip) {
            this.RetrieveRazmFilterAsync(gorod, period, tip, null);
        }
        
        public void RetrieveRazmFilterAsync(string gorod, string period, string tip, object userState) {
            if ((this.onBeginRetrieveRazmFilterDelegate == null)) {
                this.onBeginRetrieveRazmFilterDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginRetrieveRazmFilter);
            }
            if ((this.onEndRetrieveRazmFilterDelegate == null)) {
                this.onEndRetrieveRazmFilterDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndRetrieveRazmFilter);
            }
            if ((this.onRetrieveRazmFilterCompletedDelegate == null)) {
                this.onRetrieveRazmFilterCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnRetrieveRazmFilterCompleted);
            }
            base.InvokeAsync(this.onBeginRetrieveRazmFilterDelegate, new object[] {
                        gorod,
                        period,
                        tip}, this.onEndRetrieveRazmFilterDelegate, this.onRetrieveRazmFilterCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult ProcessParamManagerSoap.BeginRetrieveBron(RetrieveBronRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRetrieveBron(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginRetrieveBron(string UserID, System.AsyncCallback callback, object asyncState) {
            RetrieveBronRequest inValue = new RetrieveBronRequest();
            inValue.Body = new RetrieveBronRequestBody();
            inValue.Body.UserID = UserID;
            return ((ProcessParamManagerSoap)(this)).BeginRetrieveBron(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrieveBronResponse ProcessParamManagerSoap.EndRetrieveBron(System.IAsyncResult result) {
            return base.Channel.EndRetrieveBron(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndRetrieveBron(System.IAsyncResult result) {
            RetrieveBronResponse retVal = ((ProcessParamManagerSoap)(this)).EndRetrieveBron(result);
            return retVal.Body.RetrieveBronResult;
        }
        
        private System.IAsyncResult OnBeginRetrieveBron(object[] inValues, System.AsyncCallback callback, object asyncState) {
            string UserID = ((string)(inValues[0]));
            return this.BeginRetrieveBron(UserID, callback, asyncState);
        }
        
        private object[] OnEndRetrieveBron(System.IAsyncResult result) {
            string retVal = this.EndRetrieveBron(result);
            return new object[] {
                    retVal};
        }
        
        private void OnRetrieveBronCompleted(object state) {
            if ((this.RetrieveBronCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.RetrieveBronCompleted(this, new RetrieveBronCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void RetrieveBronAsync(string UserID) {
            this.RetrieveBronAsync(UserID, null);
        }
        
        public void RetrieveBronAsync(string UserID, object userState) {
            if ((this.onBeginRetrieveBronDelegate == null)) {
                this.onBeginRetrieveBronDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginRetrieveBron);
            }
            if ((this.onEndRetrieveBronDelegate == null)) {
                this.onEndRetrieveBronDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndRetrieveBron);
            }
            if ((this.onRetrieveBronCompletedDelegate == null)) {
                this.onRetrieveBronCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnRetrieveBronCompleted);
            }
            base.InvokeAsync(this.onBeginRetrieveBronDelegate, new object[] {
                        UserID}, this.onEndRetrieveBronDelegate, this.onRetrieveBronCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult ProcessParamManagerSoap.BeginRetrieveDistrict(RetrieveDistrictRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRetrieveDistrict(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginRetrieveDistrict(int gorodId, string tip, System.AsyncCallback callback, object asyncState) {
            RetrieveDistrictRequest inValue = new RetrieveDistrictRequest();
            inValue.Body = new RetrieveDistrictRequestBody();
            inValue.Body.gorodId = gorodId;
            inValue.Body.tip = tip;
            return ((ProcessParamManagerSoap)(this)).BeginRetrieveDistrict(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrieveDistrictResponse ProcessParamManagerSoap.EndRetrieveDistrict(System.IAsyncResult result) {
            return base.Channel.EndRetrieveDistrict(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndRetrieveDistrict(System.IAsyncResult result) {
            RetrieveDistrictResponse retVal = ((ProcessParamManagerSoap)(this)).EndRetrieveDistrict(result);
            return retVal.Body.RetrieveDistrictResult;
        }
        
        private System.IAsyncResult OnBeginRetrieveDistrict(object[] inValues, System.AsyncCallback callback, object asyncState) {
            int gorodId = ((int)(inValues[0]));
            string tip = ((string)(inValues[1]));
            return this.BeginRetrieveDistrict(gorodId, tip, callback, asyncState);
        }
        
        private object[] OnEndRetrieveDistrict(System.IAsyncResult result) {
            string retVal = this.EndRetrieveDistrict(result);
            return new object[] {
                    retVal};
        }
        
        private void OnRetrieveDistrictCompleted(object state) {
            if ((this.RetrieveDistrictCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.RetrieveDistrictCompleted(this, new RetrieveDistrictCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void RetrieveDistrictAsync(int gorodId, string tip) {
            this.RetrieveDistrictAsync(gorodId, tip, null);
        }
        
        public void RetrieveDistrictAsync(int gorodId, string tip, object userState) {
            if ((this.onBeginRetrieveDistrictDelegate == null)) {
                this.onBeginRetrieveDistrictDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginRetrieveDistrict);
            }
            if ((this.onEndRetrieveDistrictDelegate == null)) {
                this.onEndRetrieveDistrictDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndRetrieveDistrict);
            }
            if ((this.onRetrieveDistrictCompletedDelegate == null)) {
                this.onRetrieveDistrictCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnRetrieveDistrictCompleted);
            }
            base.InvokeAsync(this.onBeginRetrieveDistrictDelegate, new object[] {
                        gorodId,
                        tip}, this.onEndRetrieveDistrictDelegate, this.onRetrieveDistrictCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult ProcessParamManagerSoap.BeginRetrieveTip(RetrieveTipRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRetrieveTip(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginRetrieveTip(int gorodId, System.AsyncCallback callback, object asyncState) {
            RetrieveTipRequest inValue = new RetrieveTipRequest();
            inValue.Body = new RetrieveTipRequestBody();
            inValue.Body.gorodId = gorodId;
            return ((ProcessParamManagerSoap)(this)).BeginRetrieveTip(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrieveTipResponse ProcessParamManagerSoap.EndRetrieveTip(System.IAsyncResult result) {
            return base.Channel.EndRetrieveTip(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndRetrieveTip(System.IAsyncResult result) {
            RetrieveTipResponse retVal = ((ProcessParamManagerSoap)(this)).EndRetrieveTip(result);
            return retVal.Body.RetrieveTipResult;
        }
        
        private System.IAsyncResult OnBeginRetrieveTip(object[] inValues, System.AsyncCallback callback, object asyncState) {
            int gorodId = ((int)(inValues[0]));
            return this.BeginRetrieveTip(gorodId, callback, asyncState);
        }
        
        private object[] OnEndRetrieveTip(System.IAsyncResult result) {
            string retVal = this.EndRetrieveTip(result);
            return new object[] {
                    retVal};
        }
        
        private void OnRetrieveTipCompleted(object state) {
            if ((this.RetrieveTipCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.RetrieveTipCompleted(this, new RetrieveTipCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void RetrieveTipAsync(int gorodId) {
            this.RetrieveTipAsync(gorodId, null);
        }
        
        public void RetrieveTipAsync(int gorodId, object userState) {
            if ((this.onBeginRetrieveTipDelegate == null)) {
                this.onBeginRetrieveTipDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginRetrieveTip);
            }
            if ((this.onEndRetrieveTipDelegate == null)) {
                this.onEndRetrieveTipDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndRetrieveTip);
            }
            if ((this.onRetrieveTipCompletedDelegate == null)) {
                this.onRetrieveTipCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnRetrieveTipCompleted);
            }
            base.InvokeAsync(this.onBeginRetrieveTipDelegate, new object[] {
                        gorodId}, this.onEndRetrieveTipDelegate, this.onRetrieveTipCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult ProcessParamManagerSoap.BeginRetrieveFormat(RetrieveFormatRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRetrieveFormat(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginRetrieveFormat(int gorodId, System.AsyncCallback callback, object asyncState) {
            RetrieveFormatRequest inValue = new RetrieveFormatRequest();
            inValue.Body = new RetrieveFormatRequestBody();
            inValue.Body.gorodId = gorodId;
            return ((ProcessParamManagerSoap)(this)).BeginRetrieveFormat(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrieveFormatResponse ProcessParamManagerSoap.EndRetrieveFormat(System.IAsyncResult result) {
            return base.Channel.EndRetrieveFormat(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndRetrieveFormat(System.IAsyncResult result) {
            RetrieveFormatResponse retVal = ((ProcessParamManagerSoap)(this)).EndRetrieveFormat(result);
            return retVal.Body.RetrieveFormatResult;
        }
        
        private System.IAsyncResult OnBeginRetrieveFormat(object[] inValues, System.AsyncCallback callback, object asyncState) {
            int gorodId = ((int)(inValues[0]));
            return this.BeginRetrieveFormat(gorodId, callback, asyncState);
        }
        
        private object[] OnEndRetrieveFormat(System.IAsyncResult result) {
            string retVal = this.EndRetrieveFormat(result);
            return new object[] {
                    retVal};
        }
        
        private void OnRetrieveFormatCompleted(object state) {
            if ((this.RetrieveFormatCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.RetrieveFormatCompleted(this, new RetrieveFormatCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void RetrieveFormatAsync(int gorodId) {
            this.RetrieveFormatAsync(gorodId, null);
        }
        
        public void RetrieveFormatAsync(int gorodId, object userState) {
            if ((this.onBeginRetrieveFormatDelegate == null)) {
                this.onBeginRetrieveFormatDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginRetrieveFormat);
            }
            if ((this.onEndRetrieveFormatDelegate == null)) {
                this.onEndRetrieveFormatDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndRetrieveFormat);
            }
            if ((this.onRetrieveFormatCompletedDelegate == null)) {
                this.onRetrieveFormatCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnRetrieveFormatCompleted);
            }
            base.InvokeAsync(this.onBeginRetrieveFormatDelegate, new object[] {
                        gorodId}, this.onEndRetrieveFormatDelegate, this.onRetrieveFormatCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult ProcessParamManagerSoap.BeginUploadPicture(UploadPictureRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginUploadPicture(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginUploadPicture(byte[] data, string HostElma, string ApplicationToken, string AuthToken, System.AsyncCallback callback, object asyncState) {
            UploadPictureRequest inValue = new UploadPictureRequest();
            inValue.Body = new UploadPictureRequestBody();
            inValue.Body.data = data;
            inValue.Body.HostElma = HostElma;
            inValue.Body.ApplicationToken = ApplicationToken;
            inValue.Body.AuthToken = AuthToken;
            return ((ProcessParamManagerSoap)(this)).BeginUploadPicture(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        UploadPictureResponse ProcessParamManagerSoap.EndUploadPicture(System.IAsyncResult result) {
            return base.Channel.EndUploadPicture(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndUploadPicture(System.IAsyncResult result) {
            UploadPictureResponse retVal = ((ProcessParamManagerSoap)(this)).EndUploadPicture(result);
            return retVal.Body.UploadPictureResult;
        }
        
        private System.IAsyncResult OnBeginUploadPicture(object[] inValues, System.AsyncCallback callback, object asyncState) {
            byte[] data = ((byte[])(inValues[0]));
            string HostElma = ((string)(inValues[1]));
            string ApplicationToken = ((string)(inValues[2]));
            string AuthToken = ((string)(inValues[3]));
            return this.BeginUploadPicture(data, HostElma, ApplicationToken, AuthToken, callback, asyncState);
        }
        
        private object[] OnEndUploadPicture(System.IAsyncResult result) {
            string retVal = this.EndUploadPicture(result);
            return new object[] {
                    retVal};
        }
        
        private void OnUploadPictureCompleted(object state) {
            if ((this.UploadPictureCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.UploadPictureCompleted(this, new UploadPictureCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void UploadPictureAsync(byte[] data, string HostElma, string ApplicationToken, string AuthToken) {
            this.UploadPictureAsync(data, HostElma, ApplicationToken, AuthToken, null);
        }
        
        public void UploadPictureAsync(byte[] data, string HostElma, string ApplicationToken, string AuthToken, object userState) {
            if ((this.onBeginUploadPictureDelegate == null)) {
                this.onBeginUploadPictureDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginUploadPicture);
            }
            if ((this.onEndUploadPictureDelegate == null)) {
                this.onEndUploadPictureDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndUploadPicture);
            }
            if ((this.onUploadPictureCompletedDelegate == null)) {
                this.onUploadPictureCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnUploadPictureCompleted);
            }
            base.InvokeAsync(this.onBeginUploadPictureDelegate, new object[] {
                        data,
                        HostElma,
                        ApplicationToken,
                        AuthToken}, this.onEndUploadPictureDelegate, this.onUploadPictureCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult ProcessParamManagerSoap.BeginRetrievePeriod(RetrievePeriodRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRetrievePeriod(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginRetrievePeriod(bool isAdmin, System.AsyncCallback callback, object asyncState) {
            RetrievePeriodRequest inValue = new RetrievePeriodRequest();
            inValue.Body = new RetrievePeriodRequestBody();
            inValue.Body.isAdmin = isAdmin;
            return ((ProcessParamManagerSoap)(this)).BeginRetrievePeriod(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrievePeriodResponse ProcessParamManagerSoap.EndRetrievePeriod(System.IAsyncResult result) {
            return base.Channel.EndRetrievePeriod(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndRetrievePeriod(System.IAsyncResult result) {
            RetrievePeriodResponse retVal = ((ProcessParamManagerSoap)(this)).EndRetrievePeriod(result);
            return retVal.Body.RetrievePeriodResult;
        }
        
        private System.IAsyncResult OnBeginRetrievePeriod(object[] inValues, System.AsyncCallback callback, object asyncState) {
            bool isAdmin = ((bool)(inValues[0]));
            return this.BeginRetrievePeriod(isAdmin, callback, asyncState);
        }
        
        private object[] OnEndRetrievePeriod(System.IAsyncResult result) {
            string retVal = this.EndRetrievePeriod(result);
            return new object[] {
                    retVal};
        }
        
        private void OnRetrievePeriodCompleted(object state) {
            if ((this.RetrievePeriodCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.RetrievePeriodCompleted(this, new RetrievePeriodCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void RetrievePeriodAsync(bool isAdmin) {
            this.RetrievePeriodAsync(isAdmin, null);
        }
        
        public void RetrievePeriodAsync(bool isAdmin, object userState) {
            if ((this.onBeginRetrievePeriodDelegate == null)) {
                this.onBeginRetrievePeriodDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginRetrievePeriod);
            }
            if ((this.onEndRetrievePeriodDelegate == null)) {
                this.onEndRetrievePeriodDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndRetrievePeriod);
            }
            if ((this.onRetrievePeriodCompletedDelegate == null)) {
                this.onRetrievePeriodCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnRetrievePeriodCompleted);
            }
            base.InvokeAsync(this.onBeginRetrievePeriodDelegate, new object[] {
                        isAdmin}, this.onEndRetrievePeriodDelegate, this.onRetrievePeriodCompletedDelegate, userState);
        }
        
        private System.IAsyncResult OnBeginOpen(object[] inValues, System.AsyncCallback callback, object asyncState) {
            return ((System.ServiceModel.ICommunicationObject)(this)).BeginOpen(callback, asyncState);
        }
        
        private object[] OnEndOpen(System.IAsyncResult result) {
            ((System.ServiceModel.ICommunicationObject)(this)).EndOpen(result);
            return null;
        }
        
        private void OnOpenCompleted(object state) {
            if ((this.OpenCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.OpenCompleted(this, new System.ComponentModel.AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void OpenAsync() {
            this.OpenAsync(null);
        }
        
        public void OpenAsync(object userState) {
            if ((this.onBeginOpenDelegate == null)) {
                this.onBeginOpenDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginOpen);
            }
            if ((this.onEndOpenDelegate == null)) {
                this.onEndOpenDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndOpen);
            }
            if ((this.onOpenCompletedDelegate == null)) {
                this.onOpenCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnOpenCompleted);
            }
            base.InvokeAsync(this.onBeginOpenDelegate, null, this.onEndOpenDelegate, this.onOpenCompletedDelegate, userState);
        }
        
        private System.IAsyncResult OnBeginClose(object[] inValues, System.AsyncCallback callback, object asyncState) {
            return ((System.ServiceModel.ICommunicationObject)(this)).BeginClose(callback, asyncState);
        }
        
        private object[] OnEndClose(System.IAsyncResult result) {
            ((System.ServiceModel.ICommunicationObject)(this)).EndClose(result);
            return null;
        }
        
        private void OnCloseCompleted(object state) {
            if ((this.CloseCompleted != null)) {
                System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<ProcessParamManagerSoap>.InvokeAsyncCompletedEventArgs)(state));
                this.CloseCompleted(this, new System.ComponentModel.AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void CloseAsync() {
            this.CloseAsync(null);
        }
        
        public void CloseAsync(object userState) {
            if ((this.onBeginCloseDelegate == null)) {
                this.onBeginCloseDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.BeginOperationDelegate(this.OnBeginClose);
            }
            if ((this.onEndCloseDelegate == null)) {
                this.onEndCloseDelegate = new System.ServiceModel.ClientBase<ProcessParamManagerSoap>.EndOperationDelegate(this.OnEndClose);
            }
            if ((this.onCloseCompletedDelegate == null)) {
                this.onCloseCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnCloseCompleted);
            }
            base.InvokeAsync(this.onBeginCloseDelegate, null, this.onEndCloseDelegate, this.onCloseCompletedDelegate, userState);
        }
        
        protected override ProcessParamManagerSoap CreateChannel() {
            return new ProcessParamManagerSoapClientChannel(this);
        }
        
        private class ProcessParamManagerSoapClientChannel : System.ServiceModel.ClientBase<ProcessParamManagerSoap>.ChannelBase<ProcessParamManagerSoap>, ProcessParamManagerSoap {
            
            public ProcessParamManagerSoapClientChannel(System.ServiceModel.ClientBase<ProcessParamManagerSoap> client) : 
                    base(client) {
            }
            
            public System.IAsyncResult BeginCreateProcess(CreateProcessRequest request, System.AsyncCallback callback, object asyncState) {
                object[] _args = new object[1];
                _args[0] = request;
                System.IAsyncResult _result = base.BeginInvoke("CreateProcess", _args, callback, asyncState);
                return _result;
            }
            
            public CreateProcessResponse EndCreateProcess(System.IAsyncResult result) {
                object[] _args = new object[0];
                CreateProcessResponse _result = ((CreateProcessResponse)(base.EndInvoke("CreateProcess", _args, result)));
                return _result;
            }
            
            public System.IAsyncResult BeginGetHost(GetHostRequest request, System.AsyncCallback callback, object asyncState) {
                object[] _args = new object[1];
                _args[0] = request;
                System.IAsyncResult _result = base.BeginInvoke("GetHost", _args, callback, asyncState);
                return _result;
            }
            
            public GetHostResponse EndGetHost(System.IAsyncResult result) {
                object[] _args = new object[0];
                GetHostResponse _result = ((GetHostResponse)(base.EndInvoke("GetHost", _args, result)));
                return _result;
            }
            
            public System.IAsyncResult BeginUpdateProcess(UpdateProcessRequest request, System.AsyncCallback callback, object asyncState) {
                object[] _args = new object[1];
                _args[0] = request;
                System.IAsyncResult _result = base.BeginInvoke("UpdateProcess", _args, callback, asyncState);
                return _result;
            }
            
            public UpdateProcessResponse EndUpdateProcess(System.IAsyncResult result) {
                object[] _args = new object[0];
                UpdateProcessResponse _result = ((UpdateProcessResponse)(base.EndInvoke("UpdateProcess", _args, result)));
                return _result;
            }
            
            public System.IAsyncResult BeginSetConform(SetConformRequest request, System.AsyncCallback callback, object asyncState) {
                object[] _args = new object[1];
                _args[0] = request;
                System.IAsyncResult _result = base.BeginInvoke("SetConform", _args, callback, asyncState);
                return _result;
            }
            
            public SetConformResponse EndSetConform(System.IAsyncResult result) {
                object[] _args = new object[0];
                SetConformResponse _result = ((SetConformResponse)(base.EndInvoke("SetConform", _args, result)));
                return _result;
            }
            
            public System.IAsyncResult BeginDeleteBronRazm(DeleteBronRazmRequest request, System.AsyncCallback callback, object asyncState) {
                object[] _args = new object[1];
                _args[0] = request;
                System.IAsyncResult _result = base.BeginInvoke("DeleteBronRazm", _args, callback, asyncState);
                return _result;
            }
            
            public DeleteBronRazmResponse EndDeleteBronRazm(System.IAsyncResult result) {
                object[] _args = new object[0];
                DeleteBronRazmResponse _result = ((DeleteBronRazmResponse)(base.EndInvoke("DeleteBronRazm", _args, result)));
                return _result;
            }
            
            public System.IAsyncResult BeginDeleteProcess(DeleteProcessRequest request, System.AsyncCallback callback, object asyncState) {
                object[] _args = new object[1];
                _args[0] = request;
                System.IAsyncResult _result = base.BeginInvoke("DeleteProcess", _args, callback, asyncState);
                return _result;
            }
            
            public DeleteProcessResponse EndDeleteProcess(System.IAsyncResult result) {
                object[] _args = new object[0];
                DeleteProcessResponse _result = ((DeleteProcessResponse)(base.EndInvoke("DeleteProcess", _args, result)));
                return _result;
            }
            
            public System.IAsyncResult BeginGetPicture(GetPictureRequest request, System.AsyncCallback callback, object asyncState) {
                object[] _args = new object[1];
                _args[0] = request;
                System.IAsyncResult _result = base.BeginInvoke("GetPicture", _args, callback, asyncState);
                return _result;
            }
            
            public GetPictureResponse EndGetPicture(System.IAsyncResult result) {
                object[] _args = new object[0];
                GetPictureResponse _result = ((GetPictureResponse)(base.EndInvoke("GetPicture", _args, result)));
                return _result;
            }
            
            public System.IAsyncResult BeginUpdateRazm(UpdateRazmRequest request, System.AsyncCallback callback, object asyncState) {
                object[] _args = new object[1];
                _args[0] = request;
                System.IAsyncResult _result = base.BeginInvoke("UpdateRazm", _args, callback, asyncState);
                return _result;
            }
            
            public UpdateRazmResponse EndUpdateRazm(System.IAsyncResult result) {
                object[] _args = new object[0];
                UpdateRazmResponse _result = ((UpdateRazmResponse)(base.EndInvoke("UpdateRazm", _args, result)));
                return _result;
            }
            
            public System.IAsyncResult BeginRetrieveProcess(RetrieveProcessRequest request, System.AsyncCallback callback, object asyncState) {
                object[] _args = new object[1];
                _args[0] = request;
                System.IAsyncResult _result = base.BeginInvoke("RetrieveProcess", _args, callback, asyncState);
                return _result;
            }
            
            public RetrieveProcessResponse EndRetrieveProcess(System.IAsyncResult result) {
                object[] _args = new object[0];
                RetrieveProcessResponse _result = ((RetrieveProcessResponse)(base.EndInvoke("RetrieveProcess", _args, result)));
                return _result;
            }
            
            public System.IAsyncResult BeginRetrieveUser(RetrieveUserRequest request, System.AsyncCallback callback, object asyncState) {
                object[] _args = new object[1];
                _args[0] = request;
                System.IAsyncResult _result = base.BeginInvoke("RetrieveUser", _args, callback, asyncState);
                return _result;
            }
            
            public RetrieveUserResponse EndRetrieveUser(System.IAsyncResult result) {
                object[] _args = new object[0];
                RetrieveUserResponse _result = ((RetrieveUserResponse)(base.EndInvoke("RetrieveUser", _args, result)));
                return _result;
            }
            
            public System.IAsyncResult BeginRetrieveRazm(RetrieveRazmRequest request, System.AsyncCallback callback, object asyncState) {
                object[] _args = new object[1];
                _args[0] = request;
                System.IAsyncResult _result = base.BeginInvoke("RetrieveRazm", _args, callback, asyncState);
                return _result;
            }
            
            public RetrieveRazmResponse EndRetrieveRazm(System.IAsyncResult result) {
                object[] _args = new object[0];
                RetrieveRazmResponse _result = ((RetrieveRazmResponse)(base.EndInvoke("RetrieveRazm", _args, result)));
                return _result;
            }
            
            public System.IAsyncResult BeginRetrieveRazmFilter(RetrieveRazmFilterRequest request, System.AsyncCallback callback, object asyncState) {
                object[] _args = new object[1];
                _args[0] = request;
                System.IAsyncResult _result = base.BeginInvoke("RetrieveRazmFilter", _args, callback, asyncState);
                return _result;
            }
            
            public RetrieveRazmFilterResponse EndRetrieveRazmFilter(System.IAsyncResult result) {
                object[] _args = new object[0];
                RetrieveRazmFilterResponse _result = ((RetrieveRazmFilterResponse)(base.EndInvoke("RetrieveRazmFilter", _args, result)));
                return _result;
            }
            
            public System.IAsyncResult BeginRetrieveBron(RetrieveBronRequest request, System.AsyncCallback callback, object asyncState) {
                object[] _args = new object[1];
                _args[0] = request;
                System.IAsyncResult _result = base.BeginInvoke("RetrieveBron", _args, callback, asyncState);
                return _result;
            }
            
            public RetrieveBronResponse EndRetrieveBron(System.IAsyncResult result) {
                object[] _args = new object[0];
                RetrieveBronResponse _result = ((RetrieveBronResponse)(base.EndInvoke("RetrieveBron", _args, result)));
                return _result;
            }
            
            public System.IAsyncResult BeginRetrieveDistrict(RetrieveDistrictRequest request, System.AsyncCallback callback, object asyncState) {
                object[] _args = new object[1];
                _args[0] = request;
                System.IAsyncResult _result = base.BeginInvoke("RetrieveDistrict", _args, callback, asyncState);
                return _result;
            }
            
            public RetrieveDistrictResponse EndRetrieveDistrict(System.IAsyncResult result) {
                object[] _args = new object[0];
                RetrieveDistrictResponse _result = ((RetrieveDistrictResponse)(base.EndInvoke("RetrieveDistrict", _args, result)));
                return _result;
            }
            
            public System.IAsyncResult BeginRetrieveTip(RetrieveTipRequest request, System.AsyncCallback callback, object asyncState) {
                object[] _args = new object[1];
                _args[0] = request;
                System.IAsyncResult _result = base.BeginInvoke("RetrieveTip", _args, callback, asyncState);
                return _result;
            }
            
            public RetrieveTipResponse EndRetrieveTip(System.IAsyncResult result) {
                object[] _args = new object[0];
                RetrieveTipResponse _result = ((RetrieveTipResponse)(base.EndInvoke("RetrieveTip", _args, result)));
                return _result;
            }
            
            public System.IAsyncResult BeginRetrieveFormat(RetrieveFormatRequest request, System.AsyncCallback callback, object asyncState) {
                object[] _args = new object[1];
                _args[0] = request;
                System.IAsyncResult _result = base.BeginInvoke("RetrieveFormat", _args, callback, asyncState);
                return _result;
            }
            
            public RetrieveFormatResponse EndRetrieveFormat(System.IAsyncResult result) {
                object[] _args = new object[0];
                RetrieveFormatResponse _result = ((RetrieveFormatResponse)(base.EndInvoke("RetrieveFormat", _args, result)));
                return _result;
            }
            
            public System.IAsyncResult BeginUploadPicture(UploadPictureRequest request, System.AsyncCallback callback, object asyncState) {
                object[] _args = new object[1];
                _args[0] = request;
                System.IAsyncResult _result = base.BeginInvoke("UploadPicture", _args, callback, asyncState);
                return _result;
            }
            
            public UploadPictureResponse EndUploadPicture(System.IAsyncResult result) {
                object[] _args = new object[0];
                UploadPictureResponse _result = ((UploadPictureResponse)(base.EndInvoke("UploadPicture", _args, result)));
                return _result;
            }
            
            public System.IAsyncResult BeginRetrievePeriod(RetrievePeriodRequest request, System.AsyncCallback callback, object asyncState) {
                object[] _args = new object[1];
                _args[0] = request;
                System.IAsyncResult _result = base.BeginInvoke("RetrievePeriod", _args, callback, asyncState);
                return _result;
            }
            
            public RetrievePeriodResponse EndRetrievePeriod(System.IAsyncResult result) {
                object[] _args = new object[0];
                RetrievePeriodResponse _result = ((RetrievePeriodResponse)(base.EndInvoke("RetrievePeriod", _args, result)));
                return _result;
            }
        }
    }
}
