namespace Torlador.CheckStatusService {
    using System;
    using System.CodeDom.Compiler;
    
    
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://dtts.sfda.gov.sa/CheckStatusService", ConfigurationName="CheckStatusService.CheckStatusService")]
    public interface CheckStatusService {
        
        // CODEGEN: Generating message contract since the wrapper name (notifyCheckStatusRequest) of message notifyCheckStatusRequest does not match the default value (notifyCheckStatus)
        [System.ServiceModel.OperationContractAttribute(Action="http://dtts.sfda.gov.sa/CheckStatusService/CheckStatusService/notifyCheckStatusRe" +
            "quest", ReplyAction="http://dtts.sfda.gov.sa/CheckStatusService/CheckStatusService/notifyCheckStatusRes" +
            "ponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(faultBean), Action="http://dtts.sfda.gov.sa/CheckStatusService/CheckStatusService/notifyCheckStat" +
            "us/Fault/ServiceError", Name="ServiceError")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(productResponse))]
        notifyCheckStatusResponse notifyCheckStatus(notifyCheckStatusRequest request);
    }
}
