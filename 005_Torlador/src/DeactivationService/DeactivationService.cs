namespace Torlador.DeactivationService {
    using System;
    using System.CodeDom.Compiler;
    
    
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://dtts.sfda.gov.sa/DeactivationService", ConfigurationName="DeactivationService.DeactivationService")]
    public interface DeactivationService {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://dtts.sfda.gov.sa/DeactivationService/DeactivationService/notifyDeactiva" +
            "tionRequest", ReplyAction="http://dtts.sfda.gov.sa/DeactivationService/DeactivationService/notifyDeactiv" +
            "ationResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(faultBean), Action="http://dtts.sfda.gov.sa/DeactivationService/DeactivationService/notifyDea" +
            "ctivation/Fault/ServiceError", Name="ServiceError")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        notifyDeactivationResponse notifyDeactivation(notifyDeactivationRequest request);
    }
}
