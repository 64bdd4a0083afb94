namespace Torlador.DeactivationCancelService {
    using System;
    using System.CodeDom.Compiler;
    
    
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://dtts.sfda.gov.sa/DeactivationCancelService", ConfigurationName="DeactivationCancelService.DeactivationCancelService")]
    public interface DeactivationCancelService {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://dtts.sfda.gov.sa/DeactivationCancelService/DeactivationCancelService/notifyD" +
            "eactivationCancelRequest", ReplyAction="http://dtts.sfda.gov.sa/DeactivationCancelService/DeactivationCancelService/notifyDe" +
            "activationCancelResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(faultBean), Action="http://dtts.sfda.gov.sa/DeactivationCancelService/DeactivationCancelService" +
            "/notifyDeactivationCancel/Fault/ServiceError", Name="ServiceError")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        notifyDeactivationCancelResponse notifyDeactivationCancel(notifyDeactivationCancelRequest request);
    }
}
