namespace Torlador.ErrorCodeListService {
    using System;
    using System.CodeDom.Compiler;
    
    
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://dtts.sfda.gov.sa/ErrorCodeListService", ConfigurationName="ErrorCodeListService.ErrorCodeListService")]
    public interface ErrorCodeListService {
        
        // CODEGEN: Generating message contract since the wrapper name (getErrorCodeListRequest) of message getErrorCodeListRequest does not match the default value (getErrorCodeList)
        [System.ServiceModel.OperationContractAttribute(Action="http://dtts.sfda.gov.sa/ErrorCodeListService/ErrorCodeListService/getErrorCodeL" +
            "istRequest", ReplyAction="http://dtts.sfda.gov.sa/ErrorCodeListService/ErrorCodeListService/getErrorCo" +
            "deListResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(faultBean), Action="http://dtts.sfda.gov.sa/ErrorCodeListService/ErrorCodeListService/getEr" +
            "rorCodeList/Fault/ServiceError", Name="ServiceError")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        getErrorCodeListResponse getErrorCodeList(getErrorCodeListRequest request);
    }
}
