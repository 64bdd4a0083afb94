namespace Torlador.AcceptDispatchService {
    using System;
    using System.CodeDom.Compiler;

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://dtts.sfda.gov.sa/AcceptDispatchService", ConfigurationName="AcceptDispatchService.AcceptDispatchService")]
    public interface AcceptDispatchService {
        
        // CODEGEN: Generating message contract since the wrapper name (notifyAcceptRequest) of message notifyAcceptRequest does not match the default value (notifyAccept)
        [System.ServiceModel.OperationContractAttribute(Action="http://dtts.sfda.gov.sa/AcceptDispatchService/AcceptDispatchService/notifyAcceptRequ" +
            "est", ReplyAction="http://dtts.sfda.gov.sa/AcceptDispatchService/AcceptDispatchService/notifyAcceptResp" +
            "onse")]
        [System.ServiceModel.FaultContractAttribute(typeof(faultBean), Action="http://dtts.sfda.gov.sa/AcceptDispatchService/AcceptDispatchService/notifyAccept" +
            "/Fault/ServiceError", Name="ServiceError")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        notifyAcceptResponse notifyAccept(notifyAcceptRequest request);
    }
}
