namespace Torlador.CountryListService {
    using System;
    using System.CodeDom.Compiler;
    
    
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://dtts.sfda.gov.sa/CountryListService", ConfigurationName="CountryListService.CountryListService")]
    public interface CountryListService {
        
        // CODEGEN: Generating message contract since the wrapper name (getCountryListRequest) of message getCountryListRequest does not match the default value (getCountryList)
        [System.ServiceModel.OperationContractAttribute(Action="http://dtts.sfda.gov.sa/CountryListService/CountryListService/getCountryListRe" +
            "quest", ReplyAction="http://dtts.sfda.gov.sa/CountryListService/CountryListService/getCountryListRes" +
            "ponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(faultBean), Action="http://dtts.sfda.gov.sa/CountryListService/CountryListService/getCountryLis" +
            "t/Fault/ServiceError", Name="ServiceError")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        getCountryListResponse getCountryList(getCountryListRequest request);
    }
}
