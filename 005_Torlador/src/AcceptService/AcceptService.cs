namespace Torlador.AcceptService {
    using System;
    using System.CodeDom.Compiler;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using System.Xml.Schema;
    using System.Xml.Serialization;

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [ServiceContractAttribute(Namespace="http://dtts.sfda.gov.sa/AcceptService", ConfigurationName="AcceptService.AcceptService")]
    public interface AcceptService {
        
        [OperationContractAttribute(Action="http://dtts.sfda.gov.sa/AcceptService/AcceptService/notifyAcceptRequest", ReplyAction="http://dtts.sfda.gov.sa/AcceptService/AcceptService/notifyAcceptResponse")]
        [FaultContractAttribute(typeof(faultBean), Action="http://dtts.sfda.gov.sa/AcceptService/AcceptService/notifyAccept/Fault/ServiceError", Name="ServiceError")]
        [XmlSerializerFormatAttribute(SupportFaults=true)]
        notifyAcceptResponse notifyAccept(notifyAcceptRequest request);
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/AcceptService")]
    public partial class faultBean {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string message { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/AcceptService")]
    public partial class acceptServiceRequest {
        
        [XmlArrayAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        [XmlArrayItemAttribute("PRODUCT", Form=XmlSchemaForm.Unqualified, IsNullable=false)]
        public product[] PRODUCTLIST { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/AcceptService")]
    public partial class product {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string GTIN { get; set; }
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=1)]
        public string SN { get; set; }
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=2)]
        public string BN { get; set; }
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, DataType="date", Order=3)]
        public DateTime XD { get; set; }
        
        [XmlIgnoreAttribute()]
        public bool XDSpecified { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/AcceptService")]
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
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/AcceptService")]
    public partial class acceptServiceResponse {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string NOTIFICATIONID { get; set; }
        
        [XmlArrayAttribute(Form=XmlSchemaForm.Unqualified, Order=1)]
        [XmlArrayItemAttribute("PRODUCT", Form=XmlSchemaForm.Unqualified, IsNullable=false)]
        public productResponse[] PRODUCTLIST { get; set; }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class notifyAcceptRequest {
        
        [MessageBodyMemberAttribute(Namespace="http://dtts.sfda.gov.sa/AcceptService", Order=0)]
        public acceptServiceRequest AcceptServiceRequest;
        
        public notifyAcceptRequest() {
        }
        
        public notifyAcceptRequest(acceptServiceRequest AcceptServiceRequest) {
            this.AcceptServiceRequest = AcceptServiceRequest;
        }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class notifyAcceptResponse {
        
        [MessageBodyMemberAttribute(Namespace="http://dtts.sfda.gov.sa/AcceptService", Order=0)]
        public acceptServiceResponse AcceptServiceResponse;
        
        public notifyAcceptResponse() {
        }
        
        public notifyAcceptResponse(acceptServiceResponse AcceptServiceResponse) {
            this.AcceptServiceResponse = AcceptServiceResponse;
        }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public partial class AcceptServiceClient : ClientBase<AcceptService>, AcceptService {
        
        public AcceptServiceClient(Binding binding, EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        notifyAcceptResponse AcceptService.notifyAccept(notifyAcceptRequest request) {
            return base.Channel.notifyAccept(request);
        }
        
        public acceptServiceResponse notifyAccept(acceptServiceRequest AcceptServiceRequest) {
            notifyAcceptRequest inValue = new notifyAcceptRequest();
            inValue.AcceptServiceRequest = AcceptServiceRequest;
            notifyAcceptResponse retVal = ((AcceptService)(this)).notifyAccept(inValue);
            return retVal.AcceptServiceResponse;
        }
    }
}
