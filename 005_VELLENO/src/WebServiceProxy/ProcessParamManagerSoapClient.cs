namespace VELLENO.WebServiceProxy {
    using System;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public partial class ProcessParamManagerSoapClient : System.ServiceModel.ClientBase<VELLENO.WebServiceProxy.ProcessParamManagerSoap>, VELLENO.WebServiceProxy.ProcessParamManagerSoap {
        
        private BeginOperationDelegate onBeginCreateProcessDelegate;
        
        private EndOperationDelegate onEndCreateProcessDelegate;
        
        private System.Threading.SendOrPostCallback onCreateProcessCompletedDelegate;
        
        private BeginOperationDelegate onBeginGetHostDelegate;
        
        private EndOperationDelegate onEndGetHostDelegate;
        
        private System.Threading.SendOrPostCallback onGetHostCompletedDelegate;
        
        private BeginOperationDelegate onBeginUpdateProcessDelegate;
        
        private EndOperationDelegate onEndUpdateProcessDelegate;
        
        private System.Threading.SendOrPostCallback onUpdateProcessCompletedDelegate;
        
        private BeginOperationDelegate onBeginSetConformDelegate;
        
        private EndOperationDelegate onEndSetConformDelegate;
        
        private System.Threading.SendOrPostCallback onSetConformCompletedDelegate;
        
        private BeginOperationDelegate onBeginDeleteBronRazmDelegate;
        
        private EndOperationDelegate onEndDeleteBronRazmDelegate;
        
        private System.Threading.SendOrPostCallback onDeleteBronRazmCompletedDelegate;
        
        private BeginOperationDelegate onBeginDeleteProcessDelegate;
        
        private EndOperationDelegate onEndDeleteProcessDelegate;
        
        private System.Threading.SendOrPostCallback onDeleteProcessCompletedDelegate;
        
        private BeginOperationDelegate onBeginGetPictureDelegate;
        
        private EndOperationDelegate onEndGetPictureDelegate;
        
        private System.Threading.SendOrPostCallback onGetPictureCompletedDelegate;
        
        private BeginOperationDelegate onBeginUpdateRazmDelegate;
        
        private EndOperationDelegate onEndUpdateRazmDelegate;
        
        private System.Threading.SendOrPostCallback onUpdateRazmCompletedDelegate;
        
        private BeginOperationDelegate onBeginRetrieveProcessDelegate;
        
        private EndOperationDelegate onEndRetrieveProcessDelegate;
        
        private System.Threading.SendOrPostCallback onRetrieveProcessCompletedDelegate;
        
        private BeginOperationDelegate onBeginRetrieveUserDelegate;
        
        private EndOperationDelegate onEndRetrieveUserDelegate;
        
        private System.Threading.SendOrPostCallback onRetrieveUserCompletedDelegate;
        
        private BeginOperationDelegate onBeginRetrieveRazmDelegate;
        
        private EndOperationDelegate onEndRetrieveRazmDelegate;
        
        private System.Threading.SendOrPostCallback onRetrieveRazmCompletedDelegate;
        
        private BeginOperationDelegate onBeginRetrieveRazmFilterDelegate;
        
        private EndOperationDelegate onEndRetrieveRazmFilterDelegate;
        
        private System.Threading.SendOrPostCallback onRetrieveRazmFilterCompletedDelegate;
        
        private BeginOperationDelegate onBeginRetrieveBronDelegate;
        
        private EndOperationDelegate onEndRetrieveBronDelegate;
        
        private System.Threading.SendOrPostCallback onRetrieveBronCompletedDelegate;
        
        private BeginOperationDelegate onBeginRetrieveDistrictDelegate;
        
        private EndOperationDelegate onEndRetrieveDistrictDelegate;
        
        private System.Threading.SendOrPostCallback onRetrieveDistrictCompletedDelegate;
        
        private BeginOperationDelegate onBeginRetrieveTipDelegate;
        
        private EndOperationDelegate onEndRetrieveTipDelegate;
        
        private System.Threading.SendOrPostCallback onRetrieveTipCompletedDelegate;
        
        private BeginOperationDelegate onBeginRetrieveFormatDelegate;
        
        private EndOperationDelegate onEndRetrieveFormatDelegate;
        
        private System.Threading.SendOrPostCallback onRetrieveFormatCompletedDelegate;
        
        private BeginOperationDelegate onBeginUploadPictureDelegate;
        
        private EndOperationDelegate onEndUploadPictureDelegate;
        
        private System.Threading.SendOrPostCallback onUploadPictureCompletedDelegate;
        
        private BeginOperationDelegate onBeginRetrievePeriodDelegate;
        
        private EndOperationDelegate onEndRetrievePeriodDelegate;
        
        private System.Threading.SendOrPostCallback onRetrievePeriodCompletedDelegate;
        
        private BeginOperationDelegate onBeginOpenDelegate;
        
        private EndOperationDelegate onEndOpenDelegate;
        
        private System.Threading.SendOrPostCallback onOpenCompletedDelegate;
        
        private BeginOperationDelegate onBeginCloseDelegate;
        
        private EndOperationDelegate onEndCloseDelegate;
        
        private System.Threading.SendOrPostCallback onCloseCompletedDelegate;
        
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
                    throw new System.InvalidOperationException("Unable to set the CookieContainer. Please make sure the binding contains an" +
                            " HttpCookieContainerBindingElement.");
                }
            }
        }
        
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
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult VELLENO.WebServiceProxy.ProcessParamManagerSoap.BeginCreateProcess(CreateProcessRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginCreateProcess(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginCreateProcess(string xmlContent, string tipBroni, System.AsyncCallback callback, object asyncState) {
            CreateProcessRequest inValue = new CreateProcessRequest();
            inValue.Body = new CreateProcessRequestBody();
            inValue.Body.xmlContent = xmlContent;
            inValue.Body.tipBroni = tipBroni;
            return ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).BeginCreateProcess(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        CreateProcessResponse VELLENO.WebServiceProxy.ProcessParamManagerSoap.EndCreateProcess(System.IAsyncResult result) {
            return base.Channel.EndCreateProcess(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndCreateProcess(System.IAsyncResult result) {
            CreateProcessResponse retVal = ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).EndCreateProcess(result);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.CreateProcessCompleted(this, new CreateProcessCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void CreateProcessAsync(string xmlContent, string tipBroni) {
            this.CreateProcessAsync(xmlContent, tipBroni, null);
        }
        
        public void CreateProcessAsync(string xmlContent, string tipBroni, object userState) {
            if ((this.onBeginCreateProcessDelegate == null)) {
                this.onBeginCreateProcessDelegate = new BeginOperationDelegate(this.OnBeginCreateProcess);
            }
            if ((this.onEndCreateProcessDelegate == null)) {
                this.onEndCreateProcessDelegate = new EndOperationDelegate(this.OnEndCreateProcess);
            }
            if ((this.onCreateProcessCompletedDelegate == null)) {
                this.onCreateProcessCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnCreateProcessCompleted);
            }
            base.InvokeAsync(this.onBeginCreateProcessDelegate, new object[] {
                        xmlContent,
                        tipBroni}, this.onEndCreateProcessDelegate, this.onCreateProcessCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult VELLENO.WebServiceProxy.ProcessParamManagerSoap.BeginGetHost(GetHostRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginGetHost(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginGetHost(System.AsyncCallback callback, object asyncState) {
            GetHostRequest inValue = new GetHostRequest();
            inValue.Body = new GetHostRequestBody();
            return ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).BeginGetHost(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetHostResponse VELLENO.WebServiceProxy.ProcessParamManagerSoap.EndGetHost(System.IAsyncResult result) {
            return base.Channel.EndGetHost(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndGetHost(System.IAsyncResult result) {
            GetHostResponse retVal = ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).EndGetHost(result);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.GetHostCompleted(this, new GetHostCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void GetHostAsync() {
            this.GetHostAsync(null);
        }
        
        public void GetHostAsync(object userState) {
            if ((this.onBeginGetHostDelegate == null)) {
                this.onBeginGetHostDelegate = new BeginOperationDelegate(this.OnBeginGetHost);
            }
            if ((this.onEndGetHostDelegate == null)) {
                this.onEndGetHostDelegate = new EndOperationDelegate(this.OnEndGetHost);
            }
            if ((this.onGetHostCompletedDelegate == null)) {
                this.onGetHostCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnGetHostCompleted);
            }
            base.InvokeAsync(this.onBeginGetHostDelegate, null, this.onEndGetHostDelegate, this.onGetHostCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult VELLENO.WebServiceProxy.ProcessParamManagerSoap.BeginUpdateProcess(UpdateProcessRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginUpdateProcess(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginUpdateProcess(string id, string tipBroni, System.AsyncCallback callback, object asyncState) {
            UpdateProcessRequest inValue = new UpdateProcessRequest();
            inValue.Body = new UpdateProcessRequestBody();
            inValue.Body.id = id;
            inValue.Body.tipBroni = tipBroni;
            return ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).BeginUpdateProcess(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        UpdateProcessResponse VELLENO.WebServiceProxy.ProcessParamManagerSoap.EndUpdateProcess(System.IAsyncResult result) {
            return base.Channel.EndUpdateProcess(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndUpdateProcess(System.IAsyncResult result) {
            UpdateProcessResponse retVal = ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).EndUpdateProcess(result);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.UpdateProcessCompleted(this, new UpdateProcessCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void UpdateProcessAsync(string id, string tipBroni) {
            this.UpdateProcessAsync(id, tipBroni, null);
        }
        
        public void UpdateProcessAsync(string id, string tipBroni, object userState) {
            if ((this.onBeginUpdateProcessDelegate == null)) {
                this.onBeginUpdateProcessDelegate = new BeginOperationDelegate(this.OnBeginUpdateProcess);
            }
            if ((this.onEndUpdateProcessDelegate == null)) {
                this.onEndUpdateProcessDelegate = new EndOperationDelegate(this.OnEndUpdateProcess);
            }
            if ((this.onUpdateProcessCompletedDelegate == null)) {
                this.onUpdateProcessCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnUpdateProcessCompleted);
            }
            base.InvokeAsync(this.onBeginUpdateProcessDelegate, new object[] {
                        id,
                        tipBroni}, this.onEndUpdateProcessDelegate, this.onUpdateProcessCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult VELLENO.WebServiceProxy.ProcessParamManagerSoap.BeginSetConform(SetConformRequest request, System.AsyncCallback callback, object asyncState) {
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
            return ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).BeginSetConform(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        SetConformResponse VELLENO.WebServiceProxy.ProcessParamManagerSoap.EndSetConform(System.IAsyncResult result) {
            return base.Channel.EndSetConform(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndSetConform(System.IAsyncResult result) {
            SetConformResponse retVal = ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).EndSetConform(result);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.SetConformCompleted(this, new SetConformCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void SetConformAsync(string Gorod, string Rayon, string Tip, string Period) {
            this.SetConformAsync(Gorod, Rayon, Tip, Period, null);
        }
        
        public void SetConformAsync(string Gorod, string Rayon, string Tip, string Period, object userState) {
            if ((this.onBeginSetConformDelegate == null)) {
                this.onBeginSetConformDelegate = new BeginOperationDelegate(this.OnBeginSetConform);
            }
            if ((this.onEndSetConformDelegate == null)) {
                this.onEndSetConformDelegate = new EndOperationDelegate(this.OnEndSetConform);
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
        System.IAsyncResult VELLENO.WebServiceProxy.ProcessParamManagerSoap.BeginDeleteBronRazm(DeleteBronRazmRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginDeleteBronRazm(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginDeleteBronRazm(string id, System.AsyncCallback callback, object asyncState) {
            DeleteBronRazmRequest inValue = new DeleteBronRazmRequest();
            inValue.Body = new DeleteBronRazmRequestBody();
            inValue.Body.id = id;
            return ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).BeginDeleteBronRazm(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        DeleteBronRazmResponse VELLENO.WebServiceProxy.ProcessParamManagerSoap.EndDeleteBronRazm(System.IAsyncResult result) {
            return base.Channel.EndDeleteBronRazm(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndDeleteBronRazm(System.IAsyncResult result) {
            DeleteBronRazmResponse retVal = ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).EndDeleteBronRazm(result);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.DeleteBronRazmCompleted(this, new DeleteBronRazmCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void DeleteBronRazmAsync(string id) {
            this.DeleteBronRazmAsync(id, null);
        }
        
        public void DeleteBronRazmAsync(string id, object userState) {
            if ((this.onBeginDeleteBronRazmDelegate == null)) {
                this.onBeginDeleteBronRazmDelegate = new BeginOperationDelegate(this.OnBeginDeleteBronRazm);
            }
            if ((this.onEndDeleteBronRazmDelegate == null)) {
                this.onEndDeleteBronRazmDelegate = new EndOperationDelegate(this.OnEndDeleteBronRazm);
            }
            if ((this.onDeleteBronRazmCompletedDelegate == null)) {
                this.onDeleteBronRazmCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnDeleteBronRazmCompleted);
            }
            base.InvokeAsync(this.onBeginDeleteBronRazmDelegate, new object[] {
                        id}, this.onEndDeleteBronRazmDelegate, this.onDeleteBronRazmCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult VELLENO.WebServiceProxy.ProcessParamManagerSoap.BeginDeleteProcess(DeleteProcessRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginDeleteProcess(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginDeleteProcess(string idBron, System.AsyncCallback callback, object asyncState) {
            DeleteProcessRequest inValue = new DeleteProcessRequest();
            inValue.Body = new DeleteProcessRequestBody();
            inValue.Body.idBron = idBron;
            return ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).BeginDeleteProcess(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        DeleteProcessResponse VELLENO.WebServiceProxy.ProcessParamManagerSoap.EndDeleteProcess(System.IAsyncResult result) {
            return base.Channel.EndDeleteProcess(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndDeleteProcess(System.IAsyncResult result) {
            DeleteProcessResponse retVal = ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).EndDeleteProcess(result);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.DeleteProcessCompleted(this, new DeleteProcessCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void DeleteProcessAsync(string idBron) {
            this.DeleteProcessAsync(idBron, null);
        }
        
        public void DeleteProcessAsync(string idBron, object userState) {
            if ((this.onBeginDeleteProcessDelegate == null)) {
                this.onBeginDeleteProcessDelegate = new BeginOperationDelegate(this.OnBeginDeleteProcess);
            }
            if ((this.onEndDeleteProcessDelegate == null)) {
                this.onEndDeleteProcessDelegate = new EndOperationDelegate(this.OnEndDeleteProcess);
            }
            if ((this.onDeleteProcessCompletedDelegate == null)) {
                this.onDeleteProcessCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnDeleteProcessCompleted);
            }
            base.InvokeAsync(this.onBeginDeleteProcessDelegate, new object[] {
                        idBron}, this.onEndDeleteProcessDelegate, this.onDeleteProcessCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult VELLENO.WebServiceProxy.ProcessParamManagerSoap.BeginGetPicture(GetPictureRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginGetPicture(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginGetPicture(string imageName, int length, System.AsyncCallback callback, object asyncState) {
            GetPictureRequest inValue = new GetPictureRequest();
            inValue.Body = new GetPictureRequestBody();
            inValue.Body.imageName = imageName;
            inValue.Body.length = length;
            return ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).BeginGetPicture(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetPictureResponse VELLENO.WebServiceProxy.ProcessParamManagerSoap.EndGetPicture(System.IAsyncResult result) {
            return base.Channel.EndGetPicture(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndGetPicture(System.IAsyncResult result, out string imageName, out byte[] image) {
            GetPictureResponse retVal = ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).EndGetPicture(result);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.GetPictureCompleted(this, new GetPictureCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void GetPictureAsync(string imageName, int length) {
            this.GetPictureAsync(imageName, length, null);
        }
        
        public void GetPictureAsync(string imageName, int length, object userState) {
            if ((this.onBeginGetPictureDelegate == null)) {
                this.onBeginGetPictureDelegate = new BeginOperationDelegate(this.OnBeginGetPicture);
            }
            if ((this.onEndGetPictureDelegate == null)) {
                this.onEndGetPictureDelegate = new EndOperationDelegate(this.OnEndGetPicture);
            }
            if ((this.onGetPictureCompletedDelegate == null)) {
                this.onGetPictureCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnGetPictureCompleted);
            }
            base.InvokeAsync(this.onBeginGetPictureDelegate, new object[] {
                        imageName,
                        length}, this.onEndGetPictureDelegate, this.onGetPictureCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult VELLENO.WebServiceProxy.ProcessParamManagerSoap.BeginUpdateRazm(UpdateRazmRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginUpdateRazm(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginUpdateRazm(string xmlRazm, System.AsyncCallback callback, object asyncState) {
            UpdateRazmRequest inValue = new UpdateRazmRequest();
            inValue.Body = new UpdateRazmRequestBody();
            inValue.Body.xmlRazm = xmlRazm;
            return ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).BeginUpdateRazm(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        UpdateRazmResponse VELLENO.WebServiceProxy.ProcessParamManagerSoap.EndUpdateRazm(System.IAsyncResult result) {
            return base.Channel.EndUpdateRazm(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndUpdateRazm(System.IAsyncResult result) {
            UpdateRazmResponse retVal = ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).EndUpdateRazm(result);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.UpdateRazmCompleted(this, new UpdateRazmCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void UpdateRazmAsync(string xmlRazm) {
            this.UpdateRazmAsync(xmlRazm, null);
        }
        
        public void UpdateRazmAsync(string xmlRazm, object userState) {
            if ((this.onBeginUpdateRazmDelegate == null)) {
                this.onBeginUpdateRazmDelegate = new BeginOperationDelegate(this.OnBeginUpdateRazm);
            }
            if ((this.onEndUpdateRazmDelegate == null)) {
                this.onEndUpdateRazmDelegate = new EndOperationDelegate(this.OnEndUpdateRazm);
            }
            if ((this.onUpdateRazmCompletedDelegate == null)) {
                this.onUpdateRazmCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnUpdateRazmCompleted);
            }
            base.InvokeAsync(this.onBeginUpdateRazmDelegate, new object[] {
                        xmlRazm}, this.onEndUpdateRazmDelegate, this.onUpdateRazmCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult VELLENO.WebServiceProxy.ProcessParamManagerSoap.BeginRetrieveProcess(RetrieveProcessRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRetrieveProcess(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginRetrieveProcess(int processId, System.AsyncCallback callback, object asyncState) {
            RetrieveProcessRequest inValue = new RetrieveProcessRequest();
            inValue.Body = new RetrieveProcessRequestBody();
            inValue.Body.processId = processId;
            return ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).BeginRetrieveProcess(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrieveProcessResponse VELLENO.WebServiceProxy.ProcessParamManagerSoap.EndRetrieveProcess(System.IAsyncResult result) {
            return base.Channel.EndRetrieveProcess(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndRetrieveProcess(System.IAsyncResult result) {
            RetrieveProcessResponse retVal = ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).EndRetrieveProcess(result);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.RetrieveProcessCompleted(this, new RetrieveProcessCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void RetrieveProcessAsync(int processId) {
            this.RetrieveProcessAsync(processId, null);
        }
        
        public void RetrieveProcessAsync(int processId, object userState) {
            if ((this.onBeginRetrieveProcessDelegate == null)) {
                this.onBeginRetrieveProcessDelegate = new BeginOperationDelegate(this.OnBeginRetrieveProcess);
            }
            if ((this.onEndRetrieveProcessDelegate == null)) {
                this.onEndRetrieveProcessDelegate = new EndOperationDelegate(this.OnEndRetrieveProcess);
            }
            if ((this.onRetrieveProcessCompletedDelegate == null)) {
                this.onRetrieveProcessCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnRetrieveProcessCompleted);
            }
            base.InvokeAsync(this.onBeginRetrieveProcessDelegate, new object[] {
                        processId}, this.onEndRetrieveProcessDelegate, this.onRetrieveProcessCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult VELLENO.WebServiceProxy.ProcessParamManagerSoap.BeginRetrieveUser(RetrieveUserRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRetrieveUser(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginRetrieveUser(string userId, System.AsyncCallback callback, object asyncState) {
            RetrieveUserRequest inValue = new RetrieveUserRequest();
            inValue.Body = new RetrieveUserRequestBody();
            inValue.Body.userId = userId;
            return ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).BeginRetrieveUser(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrieveUserResponse VELLENO.WebServiceProxy.ProcessParamManagerSoap.EndRetrieveUser(System.IAsyncResult result) {
            return base.Channel.EndRetrieveUser(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndRetrieveUser(System.IAsyncResult result) {
            RetrieveUserResponse retVal = ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).EndRetrieveUser(result);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.RetrieveUserCompleted(this, new RetrieveUserCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void RetrieveUserAsync(string userId) {
            this.RetrieveUserAsync(userId, null);
        }
        
        public void RetrieveUserAsync(string userId, object userState) {
            if ((this.onBeginRetrieveUserDelegate == null)) {
                this.onBeginRetrieveUserDelegate = new BeginOperationDelegate(this.OnBeginRetrieveUser);
            }
            if ((this.onEndRetrieveUserDelegate == null)) {
                this.onEndRetrieveUserDelegate = new EndOperationDelegate(this.OnEndRetrieveUser);
            }
            if ((this.onRetrieveUserCompletedDelegate == null)) {
                this.onRetrieveUserCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnRetrieveUserCompleted);
            }
            base.InvokeAsync(this.onBeginRetrieveUserDelegate, new object[] {
                        userId}, this.onEndRetrieveUserDelegate, this.onRetrieveUserCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult VELLENO.WebServiceProxy.ProcessParamManagerSoap.BeginRetrieveRazm(RetrieveRazmRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRetrieveRazm(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginRetrieveRazm(string idProc, System.AsyncCallback callback, object asyncState) {
            RetrieveRazmRequest inValue = new RetrieveRazmRequest();
            inValue.Body = new RetrieveRazmRequestBody();
            inValue.Body.idProc = idProc;
            return ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).BeginRetrieveRazm(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrieveRazmResponse VELLENO.WebServiceProxy.ProcessParamManagerSoap.EndRetrieveRazm(System.IAsyncResult result) {
            return base.Channel.EndRetrieveRazm(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndRetrieveRazm(System.IAsyncResult result) {
            RetrieveRazmResponse retVal = ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).EndRetrieveRazm(result);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.RetrieveRazmCompleted(this, new RetrieveRazmCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void RetrieveRazmAsync(string idProc) {
            this.RetrieveRazmAsync(idProc, null);
        }
        
        public void RetrieveRazmAsync(string idProc, object userState) {
            if ((this.onBeginRetrieveRazmDelegate == null)) {
                this.onBeginRetrieveRazmDelegate = new BeginOperationDelegate(this.OnBeginRetrieveRazm);
            }
            if ((this.onEndRetrieveRazmDelegate == null)) {
                this.onEndRetrieveRazmDelegate = new EndOperationDelegate(this.OnEndRetrieveRazm);
            }
            if ((this.onRetrieveRazmCompletedDelegate == null)) {
                this.onRetrieveRazmCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnRetrieveRazmCompleted);
            }
            base.InvokeAsync(this.onBeginRetrieveRazmDelegate, new object[] {
                        idProc}, this.onEndRetrieveRazmDelegate, this.onRetrieveRazmCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult VELLENO.WebServiceProxy.ProcessParamManagerSoap.BeginRetrieveRazmFilter(RetrieveRazmFilterRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRetrieveRazmFilter(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginRetrieveRazmFilter(string gorod, string period, string tip, System.AsyncCallback callback, object asyncState) {
            RetrieveRazmFilterRequest inValue = new RetrieveRazmFilterRequest();
            inValue.Body = new RetrieveRazmFilterRequestBody();
            inValue.Body.gorod = gorod;
            inValue.Body.period = period;
            inValue.Body.tip = tip;
            return ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).BeginRetrieveRazmFilter(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrieveRazmFilterResponse VELLENO.WebServiceProxy.ProcessParamManagerSoap.EndRetrieveRazmFilter(System.IAsyncResult result) {
            return base.Channel.EndRetrieveRazmFilter(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndRetrieveRazmFilter(System.IAsyncResult result) {
            RetrieveRazmFilterResponse retVal = ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).EndRetrieveRazmFilter(result);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.RetrieveRazmFilterCompleted(this, new RetrieveRazmFilterCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void RetrieveRazmFilterAsync(string gorod, string period, string tip) {
            this.RetrieveRazmFilterAsync(gorod, period, tip, null);
        }
        
        public void RetrieveRazmFilterAsync(string gorod, string period, string tip, object userState) {
            if ((this.onBeginRetrieveRazmFilterDelegate == null)) {
                this.onBeginRetrieveRazmFilterDelegate = new BeginOperationDelegate(this.OnBeginRetrieveRazmFilter);
            }
            if ((this.onEndRetrieveRazmFilterDelegate == null)) {
                this.onEndRetrieveRazmFilterDelegate = new EndOperationDelegate(this.OnEndRetrieveRazmFilter);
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
        System.IAsyncResult VELLENO.WebServiceProxy.ProcessParamManagerSoap.BeginRetrieveBron(RetrieveBronRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRetrieveBron(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginRetrieveBron(string UserID, System.AsyncCallback callback, object asyncState) {
            RetrieveBronRequest inValue = new RetrieveBronRequest();
            inValue.Body = new RetrieveBronRequestBody();
            inValue.Body.UserID = UserID;
            return ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).BeginRetrieveBron(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrieveBronResponse VELLENO.WebServiceProxy.ProcessParamManagerSoap.EndRetrieveBron(System.IAsyncResult result) {
            return base.Channel.EndRetrieveBron(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndRetrieveBron(System.IAsyncResult result) {
            RetrieveBronResponse retVal = ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).EndRetrieveBron(result);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.RetrieveBronCompleted(this, new RetrieveBronCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void RetrieveBronAsync(string UserID) {
            this.RetrieveBronAsync(UserID, null);
        }
        
        public void RetrieveBronAsync(string UserID, object userState) {
            if ((this.onBeginRetrieveBronDelegate == null)) {
                this.onBeginRetrieveBronDelegate = new BeginOperationDelegate(this.OnBeginRetrieveBron);
            }
            if ((this.onEndRetrieveBronDelegate == null)) {
                this.onEndRetrieveBronDelegate = new EndOperationDelegate(this.OnEndRetrieveBron);
            }
            if ((this.onRetrieveBronCompletedDelegate == null)) {
                this.onRetrieveBronCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnRetrieveBronCompleted);
            }
            base.InvokeAsync(this.onBeginRetrieveBronDelegate, new object[] {
                        UserID}, this.onEndRetrieveBronDelegate, this.onRetrieveBronCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult VELLENO.WebServiceProxy.ProcessParamManagerSoap.BeginRetrieveDistrict(RetrieveDistrictRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRetrieveDistrict(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginRetrieveDistrict(int gorodId, string tip, System.AsyncCallback callback, object asyncState) {
            RetrieveDistrictRequest inValue = new RetrieveDistrictRequest();
            inValue.Body = new RetrieveDistrictRequestBody();
            inValue.Body.gorodId = gorodId;
            inValue.Body.tip = tip;
            return ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).BeginRetrieveDistrict(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrieveDistrictResponse VELLENO.WebServiceProxy.ProcessParamManagerSoap.EndRetrieveDistrict(System.IAsyncResult result) {
            return base.Channel.EndRetrieveDistrict(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndRetrieveDistrict(System.IAsyncResult result) {
            RetrieveDistrictResponse retVal = ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).EndRetrieveDistrict(result);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.RetrieveDistrictCompleted(this, new RetrieveDistrictCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void RetrieveDistrictAsync(int gorodId, string tip) {
            this.RetrieveDistrictAsync(gorodId, tip, null);
        }
        
        public void RetrieveDistrictAsync(int gorodId, string tip, object userState) {
            if ((this.onBeginRetrieveDistrictDelegate == null)) {
                this.onBeginRetrieveDistrictDelegate = new BeginOperationDelegate(this.OnBeginRetrieveDistrict);
            }
            if ((this.onEndRetrieveDistrictDelegate == null)) {
                this.onEndRetrieveDistrictDelegate = new EndOperationDelegate(this.OnEndRetrieveDistrict);
            }
            if ((this.onRetrieveDistrictCompletedDelegate == null)) {
                this.onRetrieveDistrictCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnRetrieveDistrictCompleted);
            }
            base.InvokeAsync(this.onBeginRetrieveDistrictDelegate, new object[] {
                        gorodId,
                        tip}, this.onEndRetrieveDistrictDelegate, this.onRetrieveDistrictCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult VELLENO.WebServiceProxy.ProcessParamManagerSoap.BeginRetrieveTip(RetrieveTipRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRetrieveTip(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginRetrieveTip(int gorodId, System.AsyncCallback callback, object asyncState) {
            RetrieveTipRequest inValue = new RetrieveTipRequest();
            inValue.Body = new RetrieveTipRequestBody();
            inValue.Body.gorodId = gorodId;
            return ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).BeginRetrieveTip(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrieveTipResponse VELLENO.WebServiceProxy.ProcessParamManagerSoap.EndRetrieveTip(System.IAsyncResult result) {
            return base.Channel.EndRetrieveTip(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndRetrieveTip(System.IAsyncResult result) {
            RetrieveTipResponse retVal = ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).EndRetrieveTip(result);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.RetrieveTipCompleted(this, new RetrieveTipCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void RetrieveTipAsync(int gorodId) {
            this.RetrieveTipAsync(gorodId, null);
        }
        
        public void RetrieveTipAsync(int gorodId, object userState) {
            if ((this.onBeginRetrieveTipDelegate == null)) {
                this.onBeginRetrieveTipDelegate = new BeginOperationDelegate(this.OnBeginRetrieveTip);
            }
            if ((this.onEndRetrieveTipDelegate == null)) {
                this.onEndRetrieveTipDelegate = new EndOperationDelegate(this.OnEndRetrieveTip);
            }
            if ((this.onRetrieveTipCompletedDelegate == null)) {
                this.onRetrieveTipCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnRetrieveTipCompleted);
            }
            base.InvokeAsync(this.onBeginRetrieveTipDelegate, new object[] {
                        gorodId}, this.onEndRetrieveTipDelegate, this.onRetrieveTipCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult VELLENO.WebServiceProxy.ProcessParamManagerSoap.BeginRetrieveFormat(RetrieveFormatRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRetrieveFormat(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginRetrieveFormat(int gorodId, System.AsyncCallback callback, object asyncState) {
            RetrieveFormatRequest inValue = new RetrieveFormatRequest();
            inValue.Body = new RetrieveFormatRequestBody();
            inValue.Body.gorodId = gorodId;
            return ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).BeginRetrieveFormat(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrieveFormatResponse VELLENO.WebServiceProxy.ProcessParamManagerSoap.EndRetrieveFormat(System.IAsyncResult result) {
            return base.Channel.EndRetrieveFormat(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndRetrieveFormat(System.IAsyncResult result) {
            RetrieveFormatResponse retVal = ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).EndRetrieveFormat(result);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.RetrieveFormatCompleted(this, new RetrieveFormatCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void RetrieveFormatAsync(int gorodId) {
            this.RetrieveFormatAsync(gorodId, null);
        }
        
        public void RetrieveFormatAsync(int gorodId, object userState) {
            if ((this.onBeginRetrieveFormatDelegate == null)) {
                this.onBeginRetrieveFormatDelegate = new BeginOperationDelegate(this.OnBeginRetrieveFormat);
            }
            if ((this.onEndRetrieveFormatDelegate == null)) {
                this.onEndRetrieveFormatDelegate = new EndOperationDelegate(this.OnEndRetrieveFormat);
            }
            if ((this.onRetrieveFormatCompletedDelegate == null)) {
                this.onRetrieveFormatCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnRetrieveFormatCompleted);
            }
            base.InvokeAsync(this.onBeginRetrieveFormatDelegate, new object[] {
                        gorodId}, this.onEndRetrieveFormatDelegate, this.onRetrieveFormatCompletedDelegate, userState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.IAsyncResult VELLENO.WebServiceProxy.ProcessParamManagerSoap.BeginUploadPicture(UploadPictureRequest request, System.AsyncCallback callback, object asyncState) {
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
            return ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).BeginUploadPicture(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        UploadPictureResponse VELLENO.WebServiceProxy.ProcessParamManagerSoap.EndUploadPicture(System.IAsyncResult result) {
            return base.Channel.EndUploadPicture(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndUploadPicture(System.IAsyncResult result) {
            UploadPictureResponse retVal = ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).EndUploadPicture(result);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.UploadPictureCompleted(this, new UploadPictureCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void UploadPictureAsync(byte[] data, string HostElma, string ApplicationToken, string AuthToken) {
            this.UploadPictureAsync(data, HostElma, ApplicationToken, AuthToken, null);
        }
        
        public void UploadPictureAsync(byte[] data, string HostElma, string ApplicationToken, string AuthToken, object userState) {
            if ((this.onBeginUploadPictureDelegate == null)) {
                this.onBeginUploadPictureDelegate = new BeginOperationDelegate(this.OnBeginUploadPicture);
            }
            if ((this.onEndUploadPictureDelegate == null)) {
                this.onEndUploadPictureDelegate = new EndOperationDelegate(this.OnEndUploadPicture);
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
        System.IAsyncResult VELLENO.WebServiceProxy.ProcessParamManagerSoap.BeginRetrievePeriod(RetrievePeriodRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRetrievePeriod(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private System.IAsyncResult BeginRetrievePeriod(bool isAdmin, System.AsyncCallback callback, object asyncState) {
            RetrievePeriodRequest inValue = new RetrievePeriodRequest();
            inValue.Body = new RetrievePeriodRequestBody();
            inValue.Body.isAdmin = isAdmin;
            return ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).BeginRetrievePeriod(inValue, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        RetrievePeriodResponse VELLENO.WebServiceProxy.ProcessParamManagerSoap.EndRetrievePeriod(System.IAsyncResult result) {
            return base.Channel.EndRetrievePeriod(result);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        private string EndRetrievePeriod(System.IAsyncResult result) {
            RetrievePeriodResponse retVal = ((VELLENO.WebServiceProxy.ProcessParamManagerSoap)(this)).EndRetrievePeriod(result);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.RetrievePeriodCompleted(this, new RetrievePeriodCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void RetrievePeriodAsync(bool isAdmin) {
            this.RetrievePeriodAsync(isAdmin, null);
        }
        
        public void RetrievePeriodAsync(bool isAdmin, object userState) {
            if ((this.onBeginRetrievePeriodDelegate == null)) {
                this.onBeginRetrievePeriodDelegate = new BeginOperationDelegate(this.OnBeginRetrievePeriod);
            }
            if ((this.onEndRetrievePeriodDelegate == null)) {
                this.onEndRetrievePeriodDelegate = new EndOperationDelegate(this.OnEndRetrievePeriod);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.OpenCompleted(this, new System.ComponentModel.AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void OpenAsync() {
            this.OpenAsync(null);
        }
        
        public void OpenAsync(object userState) {
            if ((this.onBeginOpenDelegate == null)) {
                this.onBeginOpenDelegate = new BeginOperationDelegate(this.OnBeginOpen);
            }
            if ((this.onEndOpenDelegate == null)) {
                this.onEndOpenDelegate = new EndOperationDelegate(this.OnEndOpen);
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
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.CloseCompleted(this, new System.ComponentModel.AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void CloseAsync() {
            this.CloseAsync(null);
        }
        
        public void CloseAsync(object userState) {
            if ((this.onBeginCloseDelegate == null)) {
                this.onBeginCloseDelegate = new BeginOperationDelegate(this.OnBeginClose);
            }
            if ((this.onEndCloseDelegate == null)) {
                this.onEndCloseDelegate = new EndOperationDelegate(this.OnEndClose);
            }
            if ((this.onCloseCompletedDelegate == null)) {
                this.onCloseCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnCloseCompleted);
            }
            base.InvokeAsync(this.onBeginCloseDelegate, null, this.onEndCloseDelegate, this.onCloseCompletedDelegate, userState);
        }
        
        protected override VELLENO.WebServiceProxy.ProcessParamManagerSoap CreateChannel() {
            return new ProcessParamManagerSoapClientChannel(this);
        }
        
        private class ProcessParamManagerSoapClientChannel : ChannelBase<VELLENO.WebServiceProxy.ProcessParamManagerSoap>, VELLENO.WebServiceProxy.ProcessParamManagerSoap {
            
            public ProcessParamManagerSoapClientChannel(System.ServiceModel.ClientBase<VELLENO.WebServiceProxy.ProcessParamManagerSoap> client) : 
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
