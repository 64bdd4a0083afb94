namespace Torlador.PackageDownloadService {
    using System;
    using System.CodeDom.Compiler;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using System.Xml.Schema;
    using System.Xml.Serialization;

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/PackageDownloadService")]
    public partial class faultBean {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string message { get; set; }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class downloadFileRequest {
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class downloadFileResponse {
    }
}
