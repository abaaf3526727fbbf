namespace VELLENO.WebServiceProxy {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(ConfigurationName="WebServiceProxy.ProcessParamManagerSoap")]
    public interface ProcessParamManagerSoap {
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/CreateProcess", ReplyAction="*")]
        System.IAsyncResult BeginCreateProcess(VELLENO.WebServiceProxy.CreateProcessRequest request, System.AsyncCallback callback, object asyncState);
        
        VELLENO.WebServiceProxy.CreateProcessResponse EndCreateProcess(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/GetHost", ReplyAction="*")]
        System.IAsyncResult BeginGetHost(VELLENO.WebServiceProxy.GetHostRequest request, System.AsyncCallback callback, object asyncState);
        
        VELLENO.WebServiceProxy.GetHostResponse EndGetHost(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/UpdateProcess", ReplyAction="*")]
        System.IAsyncResult BeginUpdateProcess(VELLENO.WebServiceProxy.UpdateProcessRequest request, System.AsyncCallback callback, object asyncState);
        
        VELLENO.WebServiceProxy.UpdateProcessResponse EndUpdateProcess(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/SetConform", ReplyAction="*")]
        System.IAsyncResult BeginSetConform(VELLENO.WebServiceProxy.SetConformRequest request, System.AsyncCallback callback, object asyncState);
        
        VELLENO.WebServiceProxy.SetConformResponse EndSetConform(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/DeleteBronRazm", ReplyAction="*")]
        System.IAsyncResult BeginDeleteBronRazm(VELLENO.WebServiceProxy.DeleteBronRazmRequest request, System.AsyncCallback callback, object asyncState);
        
        VELLENO.WebServiceProxy.DeleteBronRazmResponse EndDeleteBronRazm(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/DeleteProcess", ReplyAction="*")]
        System.IAsyncResult BeginDeleteProcess(VELLENO.WebServiceProxy.DeleteProcessRequest request, System.AsyncCallback callback, object asyncState);
        
        VELLENO.WebServiceProxy.DeleteProcessResponse EndDeleteProcess(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/GetPicture", ReplyAction="*")]
        System.IAsyncResult BeginGetPicture(VELLENO.WebServiceProxy.GetPictureRequest request, System.AsyncCallback callback, object asyncState);
        
        VELLENO.WebServiceProxy.GetPictureResponse EndGetPicture(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/UpdateRazm", ReplyAction="*")]
        System.IAsyncResult BeginUpdateRazm(VELLENO.WebServiceProxy.UpdateRazmRequest request, System.AsyncCallback callback, object asyncState);
        
        VELLENO.WebServiceProxy.UpdateRazmResponse EndUpdateRazm(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/RetrieveProcess", ReplyAction="*")]
        System.IAsyncResult BeginRetrieveProcess(VELLENO.WebServiceProxy.RetrieveProcessRequest request, System.AsyncCallback callback, object asyncState);
        
        VELLENO.WebServiceProxy.RetrieveProcessResponse EndRetrieveProcess(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/RetrieveUser", ReplyAction="*")]
        System.IAsyncResult BeginRetrieveUser(VELLENO.WebServiceProxy.RetrieveUserRequest request, System.AsyncCallback callback, object asyncState);
        
        VELLENO.WebServiceProxy.RetrieveUserResponse EndRetrieveUser(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/RetrieveRazm", ReplyAction="*")]
        System.IAsyncResult BeginRetrieveRazm(VELLENO.WebServiceProxy.RetrieveRazmRequest request, System.AsyncCallback callback, object asyncState);
        
        VELLENO.WebServiceProxy.RetrieveRazmResponse EndRetrieveRazm(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/RetrieveRazmFilter", ReplyAction="*")]
        System.IAsyncResult BeginRetrieveRazmFilter(VELLENO.WebServiceProxy.RetrieveRazmFilterRequest request, System.AsyncCallback callback, object asyncState);
        
        VELLENO.WebServiceProxy.RetrieveRazmFilterResponse EndRetrieveRazmFilter(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/RetrieveBron", ReplyAction="*")]
        System.IAsyncResult BeginRetrieveBron(VELLENO.WebServiceProxy.RetrieveBronRequest request, System.AsyncCallback callback, object asyncState);
        
        VELLENO.WebServiceProxy.RetrieveBronResponse EndRetrieveBron(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/RetrieveDistrict", ReplyAction="*")]
        System.IAsyncResult BeginRetrieveDistrict(VELLENO.WebServiceProxy.RetrieveDistrictRequest request, System.AsyncCallback callback, object asyncState);
        
        VELLENO.WebServiceProxy.RetrieveDistrictResponse EndRetrieveDistrict(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/RetrieveTip", ReplyAction="*")]
        System.IAsyncResult BeginRetrieveTip(VELLENO.WebServiceProxy.RetrieveTipRequest request, System.AsyncCallback callback, object asyncState);
        
        VELLENO.WebServiceProxy.RetrieveTipResponse EndRetrieveTip(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/RetrieveFormat", ReplyAction="*")]
        System.IAsyncResult BeginRetrieveFormat(VELLENO.WebServiceProxy.RetrieveFormatRequest request, System.AsyncCallback callback, object asyncState);
        
        VELLENO.WebServiceProxy.RetrieveFormatResponse EndRetrieveFormat(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/UploadPicture", ReplyAction="*")]
        System.IAsyncResult BeginUploadPicture(VELLENO.WebServiceProxy.UploadPictureRequest request, System.AsyncCallback callback, object asyncState);
        
        VELLENO.WebServiceProxy.UploadPictureResponse EndUploadPicture(System.IAsyncResult result);
        
        [System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/RetrievePeriod", ReplyAction="*")]
        System.IAsyncResult BeginRetrievePeriod(VELLENO.WebServiceProxy.RetrievePeriodRequest request, System.AsyncCallback callback, object asyncState);
        
        VELLENO.WebServiceProxy.RetrievePeriodResponse EndRetrievePeriod(System.IAsyncResult result);
    }
}
