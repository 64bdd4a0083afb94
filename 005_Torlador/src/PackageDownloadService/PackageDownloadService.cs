namespace Torlador.PackageDownloadService {
    using System;
    using System.CodeDom.Compiler;
    
    
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://dtts.sfda.gov.sa/PackageDownloadService", ConfigurationName="PackageDownloadService.PackageDownloadService")]
    public interface PackageDownloadService {
        
        // CODEGEN: Generating message contract since the wrapper name (downloadFileRequest) of message downloadFileRequest does not match the default value (downloadFile)
        [System.ServiceModel.OperationContractAttribute(Action="http://dtts.sfda.gov.sa/PackageDownloadService/PackageDownloadService/down" +
            "loadFileRequest", ReplyAction="http://dtts.sfda.gov.sa/PackageDownloadService/PackageDownloadService/d" +
            "ownloadFileResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(faultBean), Action="http://dtts.sfda.gov.sa/PackageDownloadService/PackageDownloadService/" +
            "downloadFile/Fault/ServiceError", Name="ServiceError")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        downloadFileResponse downloadFile(downloadFileRequest request);
    }
}
