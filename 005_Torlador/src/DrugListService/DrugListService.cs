namespace Torlador.DrugListService {
    using System;
    using System.CodeDom.Compiler;
    
    
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://dtts.sfda.gov.sa/DrugListService", ConfigurationName="DrugListService.DrugListService")]
    public interface DrugListService {
        
        // CODEGEN: Generating message contract since the wrapper name (getDrugListRequest) of message getDrugListRequest does not match the default value (getDrugList)
        [System.ServiceModel.OperationContractAttribute(Action="http://dtts.sfda.gov.sa/DrugListService/DrugListService/getDrugListRequest", ReplyAction="http://dtts.sfda.gov.sa/DrugListService/DrugListService/getDrugListResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(faultBean), Action="http://dtts.sfda.gov.sa/DrugListService/DrugListService/getDrugList/Fault/Serv" +
            "iceError", Name="ServiceError")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        getDrugListResponse getDrugList(getDrugListRequest request);
    }
}
