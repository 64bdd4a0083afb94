namespace Torlador.AcceptDispatchService {
    using System;
    using System.CodeDom.Compiler;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using System.Xml.Schema;
    using System.Xml.Serialization;

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/AcceptDispatchService")]
    public partial class faultBean {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string message { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/AcceptDispatchService")]
    public partial class acceptDispatchServiceRequest {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string DISPATCHNOTIFICATIONID { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/AcceptDispatchService")]
    public partial class productResponse {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string GTIN { get; set; }
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=1)]
        public string SN { get; set; }
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=2)]
        public string RC { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/AcceptDispatchService")]
    public partial class acceptDispatchServiceResponse {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string NOTIFICATIONID { get; set; }
        
        [XmlArrayAttribute(Form=XmlSchemaForm.Unqualified, Order=1)]
        [XmlArrayItemAttribute("PRODUCT", Form=XmlSchemaForm.Unqualified, IsNullable=false)]
        public productResponse[] PRODUCTLIST { get; set; }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class notifyAcceptRequest {
        
        [MessageBodyMemberAttribute(Namespace="http://dtts.sfda.gov.sa/AcceptDispatchService", Order=0)]
        public acceptDispatchServiceRequest AcceptDispatchServiceRequest;
        
        public notifyAcceptRequest() {
        }
        
        public notifyAcceptRequest(acceptDispatchServiceRequest AcceptDispatchServiceRequest) {
            this.AcceptDispatchServiceRequest = AcceptDispatchServiceRequest;
        }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class notifyAcceptResponse {
        
        [MessageBodyMemberAttribute(Namespace="http://dtts.sfda.gov.sa/AcceptDispatchService", Order=0)]
        public acceptDispatchServiceResponse AcceptDispatchServiceResponse;
        
        public notifyAcceptResponse() {
        }
        
        public notifyAcceptResponse(acceptDispatchServiceResponse AcceptDispatchServiceResponse) {
            this.AcceptDispatchServiceResponse = AcceptDispatchServiceResponse;
        }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public partial class AcceptDispatchServiceClient : ClientBase<AcceptDispatchService>, AcceptDispatchService {
        
        public AcceptDispatchServiceClient(Binding binding, EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        notifyAcceptResponse AcceptDispatchService.notifyAccept(notifyAcceptRequest request) {
            return base.Channel.notifyAccept(request);
        }
        
        public acceptDispatchServiceResponse notifyAccept(acceptDispatchServiceRequest AcceptDispatchServiceRequest) {
            notifyAcceptRequest inValue = new notifyAcceptRequest();
            inValue.AcceptDispatchServiceRequest = AcceptDispatchServiceRequest;
            notifyAcceptResponse retVal = ((AcceptDispatchService)(this)).notifyAccept(inValue);
            return retVal.AcceptDispatchServiceResponse;
        }
    }
}
