namespace Torlador.PackageQueryService {
    using System;
    using System.CodeDom.Compiler;
    
    
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://dtts.sfda.gov.sa/PackageQueryService", ConfigurationName="PackageQueryService.PackageQueryService")]
    public interface PackageQueryService {
        
        // CODEGEN: Generating message contract since the wrapper name (packageQueryRequest) of message packageQueryRequest does not match the default value (packageQuery)
        [System.ServiceModel.OperationContractAttribute(Action="http://dtts.sfda.gov.sa/PackageQueryService/PackageQueryService/packageQue" +
            "ryRequest", ReplyAction="http://dtts.sfda.gov.sa/PackageQueryService/PackageQueryService/packageQuery" +
            "Response")]
        [System.ServiceModel.FaultContractAttribute(typeof(faultBean), Action="http://dtts.sfda.gov.sa/PackageQueryService/PackageQueryService/pack" +
            "ageQuery/Fault/ServiceError", Name="ServiceError")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        packageQueryResponse packageQuery(packageQueryRequest request);
    }
}
