namespace Torlador.PackageQueryService {
    using System;
    using System.CodeDom.Compiler;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using System.Xml.Schema;
    using System.Xml.Serialization;

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/PackageQueryService")]
    public partial class faultBean {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string message { get; set; }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class packageQueryRequest {
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class packageQueryResponse {
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public partial class PackageQueryServiceClient : ClientBase<PackageQueryService>, PackageQueryService {
        
        public PackageQueryServiceClient(Binding binding, EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        packageQueryResponse PackageQueryService.packageQuery(packageQueryRequest request) {
            return base.Channel.packageQuery(request);
        }
    }
}
