namespace Torlador.DispatchDetailService {
    using System;
    using System.CodeDom.Compiler;
    
    
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://dtts.sfda.gov.sa/DispatchDetailService", ConfigurationName="DispatchDetailService.DispatchDetailService")]
    public interface DispatchDetailService {
        
        // CODEGEN: Generating message contract since the wrapper name (notifyAcceptRequest) of message notifyAcceptRequest does not match the default value (notifyAccept)
        [System.ServiceModel.OperationContractAttribute(Action="http://dtts.sfda.gov.sa/DispatchDetailService/DispatchDetailService/notifyAcc" +
            "eptRequest", ReplyAction="http://dtts.sfda.gov.sa/DispatchDetailService/DispatchDetailService/notifyAc" +
            "ceptResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(faultBean), Action="http://dtts.sfda.gov.sa/DispatchDetailService/DispatchDetailService/not" +
            "ifyAccept/Fault/ServiceError", Name="ServiceError")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        notifyAcceptResponse notifyAccept(notifyAcceptRequest request);
    }
}
