namespace Torlador.ReturnService {
    using System;
    using System.CodeDom.Compiler;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using System.Xml.Schema;
    using System.Xml.Serialization;

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [ServiceContractAttribute(Namespace="http://dtts.sfda.gov.sa/ReturnService", ConfigurationName="ReturnService.ReturnService")]
    public interface ReturnService {
        
        [OperationContractAttribute(Action="http://dtts.sfda.gov.sa/ReturnService/ReturnService/notifyReturnRequest", ReplyAction="http://dtts.sfda.gov.sa/ReturnService/ReturnService/notifyReturnResponse")]
        [FaultContractAttribute(typeof(faultBean), Action="http://dtts.sfda.gov.sa/ReturnService/ReturnService/notifyReturn/Fault/ServiceError", Name="ServiceError")]
        [XmlSerializerFormatAttribute(SupportFaults=true)]
        notifyReturnResponse notifyReturn(notifyReturnRequest request);
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/ReturnService")]
    public partial class faultBean {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string message { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/ReturnService")]
    public partial class returnServiceRequest {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string TOGLN { get; set; }
        
        [XmlArrayAttribute(Form=XmlSchemaForm.Unqualified, Order=1)]
        [XmlArrayItemAttribute("PRODUCT", Form=XmlSchemaForm.Unqualified, IsNullable=false)]
        public product[] PRODUCTLIST { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/ReturnService")]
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
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/ReturnService")]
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
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/ReturnService")]
    public partial class returnServiceResponse {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string NOTIFICATIONID { get; set; }
        
        [XmlArrayAttribute(Form=XmlSchemaForm.Unqualified, Order=1)]
        [XmlArrayItemAttribute("PRODUCT", Form=XmlSchemaForm.Unqualified, IsNullable=false)]
        public productResponse[] PRODUCTLIST { get; set; }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class notifyReturnRequest {
        
        [MessageBodyMemberAttribute(Namespace="http://dtts.sfda.gov.sa/ReturnService", Order=0)]
        public returnServiceRequest ReturnServiceRequest;
        
        public notifyReturnRequest() {
        }
        
        public notifyReturnRequest(returnServiceRequest ReturnServiceRequest) {
            this.ReturnServiceRequest = ReturnServiceRequest;
        }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class notifyReturnResponse {
        
        [MessageBodyMemberAttribute(Namespace="http://dtts.sfda.gov.sa/ReturnService", Order=0)]
        public returnServiceResponse ReturnServiceResponse;
        
        public notifyReturnResponse() {
        }
        
        public notifyReturnResponse(returnServiceResponse ReturnServiceResponse) {
            this.ReturnServiceResponse = ReturnServiceResponse;
        }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public partial class ReturnServiceClient : ClientBase<ReturnService>, ReturnService {
        
        public ReturnServiceClient(Binding binding, EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        notifyReturnResponse ReturnService.notifyReturn(notifyReturnRequest request) {
            return base.Channel.notifyReturn(request);
        }
        
        public returnServiceResponse notifyReturn(returnServiceRequest ReturnServiceRequest) {
            notifyReturnRequest inValue = new notifyReturnRequest();
            inValue.ReturnServiceRequest = ReturnServiceRequest;
            notifyReturnResponse retVal = ((ReturnService)(this)).notifyReturn(inValue);
            return retVal.ReturnServiceResponse;
        }
    }
}
