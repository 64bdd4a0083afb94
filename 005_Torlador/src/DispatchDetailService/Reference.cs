namespace Torlador.DispatchDetailService {
    using System;
    using System.CodeDom.Compiler;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using System.Xml.Schema;
    using System.Xml.Serialization;

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/DispatchDetailService")]
    public partial class faultBean {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string message { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/DispatchDetailService")]
    public partial class dispatchDetailServiceRequest {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string DISPATCHNOTIFICATIONID { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/DispatchDetailService")]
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
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/DispatchDetailService")]
    public partial class dispatchDetailServiceResponse {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string NOTIFICATIONID { get; set; }
        
        [XmlArrayAttribute(Form=XmlSchemaForm.Unqualified, Order=1)]
        [XmlArrayItemAttribute("PRODUCT", Form=XmlSchemaForm.Unqualified, IsNullable=false)]
        public product[] PRODUCTLIST { get; set; }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class notifyAcceptRequest {
        
        [MessageBodyMemberAttribute(Namespace="http://dtts.sfda.gov.sa/DispatchDetailService", Order=0)]
        public dispatchDetailServiceRequest DispatchDetailServiceRequest;
        
        public notifyAcceptRequest() {
        }
        
        public notifyAcceptRequest(dispatchDetailServiceRequest DispatchDetailServiceRequest) {
            this.DispatchDetailServiceRequest = DispatchDetailServiceRequest;
        }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class notifyAcceptResponse {
        
        [MessageBodyMemberAttribute(Namespace="http://dtts.sfda.gov.sa/DispatchDetailService", Order=0)]
        public dispatchDetailServiceResponse DispatchDetailServiceResponse;
        
        public notifyAcceptResponse() {
        }
        
        public notifyAcceptResponse(dispatchDetailServiceResponse DispatchDetailServiceResponse) {
            this.DispatchDetailServiceResponse = DispatchDetailServiceResponse;
        }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public partial class DispatchDetailServiceClient : ClientBase<DispatchDetailService>, DispatchDetailService {
        
        public DispatchDetailServiceClient(Binding binding, EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        notifyAcceptResponse DispatchDetailService.notifyAccept(notifyAcceptRequest request) {
            return base.Channel.notifyAccept(request);
        }
        
        public dispatchDetailServiceResponse notifyAccept(dispatchDetailServiceRequest DispatchDetailServiceRequest) {
            notifyAcceptRequest inValue = new notifyAcceptRequest();
            inValue.DispatchDetailServiceRequest = DispatchDetailServiceRequest;
            notifyAcceptResponse retVal = ((DispatchDetailService)(this)).notifyAccept(inValue);
            return retVal.DispatchDetailServiceResponse;
        }
    }
}
