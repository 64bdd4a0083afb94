namespace Torlador.PharmacySaleCancelService {
    using System;
    using System.CodeDom.Compiler;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using System.Xml.Schema;
    using System.Xml.Serialization;

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [ServiceContractAttribute(Namespace="http://dtts.sfda.gov.sa/PharmacySaleCancelService", ConfigurationName="PharmacySaleCancelService.PharmacySaleCancelService")]
    public interface PharmacySaleCancelService {
        
        [OperationContractAttribute(Action="http://dtts.sfda.gov.sa/PharmacySaleCancelService/PharmacySaleCancelService/notifyPharmacySaleCancelRequest", ReplyAction="http://dtts.sfda.gov.sa/PharmacySaleCancelService/PharmacySaleCancelService/notifyPharmacySaleCancelResponse")]
        [FaultContractAttribute(typeof(faultBean), Action="http://dtts.sfda.gov.sa/PharmacySaleCancelService/PharmacySaleCancelService/notifyPharmacySaleCancel/Fault/ServiceError", Name="ServiceError")]
        [XmlSerializerFormatAttribute(SupportFaults=true)]
        notifyPharmacySaleCancelResponse notifyPharmacySaleCancel(notifyPharmacySaleCancelRequest request);
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/PharmacySaleCancelService")]
    public partial class faultBean {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string message { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/PharmacySaleCancelService")]
    public partial class pharmacySaleCancelServiceRequest {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string PRESCRIPTIONID { get; set; }
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=1)]
        public string TOGLN { get; set; }
        
        [XmlArrayAttribute(Form=XmlSchemaForm.Unqualified, Order=2)]
        [XmlArrayItemAttribute("PRODUCT", Form=XmlSchemaForm.Unqualified, IsNullable=false)]
        public product[] PRODUCTLIST { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/PharmacySaleCancelService")]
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
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/PharmacySaleCancelService")]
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
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/PharmacySaleCancelService")]
    public partial class pharmacySaleCancelServiceResponse {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string NOTIFICATIONID { get; set; }
        
        [XmlArrayAttribute(Form=XmlSchemaForm.Unqualified, Order=1)]
        [XmlArrayItemAttribute("PRODUCT", Form=XmlSchemaForm.Unqualified, IsNullable=false)]
        public productResponse[] PRODUCTLIST { get; set; }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class notifyPharmacySaleCancelRequest {
        
        [MessageBodyMemberAttribute(Namespace="http://dtts.sfda.gov.sa/PharmacySaleCancelService", Order=0)]
        public pharmacySaleCancelServiceRequest PharmacySaleCancelServiceRequest;
        
        public notifyPharmacySaleCancelRequest() {
        }
        
        public notifyPharmacySaleCancelRequest(pharmacySaleCancelServiceRequest PharmacySaleCancelServiceRequest) {
            this.PharmacySaleCancelServiceRequest = PharmacySaleCancelServiceRequest;
        }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class notifyPharmacySaleCancelResponse {
        
        [MessageBodyMemberAttribute(Namespace="http://dtts.sfda.gov.sa/PharmacySaleCancelService", Order=0)]
        public pharmacySaleCancelServiceResponse PharmacySaleCancelServiceResponse;
        
        public notifyPharmacySaleCancelResponse() {
        }
        
        public notifyPharmacySaleCancelResponse(pharmacySaleCancelServiceResponse PharmacySaleCancelServiceResponse) {
            this.PharmacySaleCancelServiceResponse = PharmacySaleCancelServiceResponse;
        }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public partial class PharmacySaleCancelServiceClient : ClientBase<PharmacySaleCancelService>, PharmacySaleCancelService {
        
        public PharmacySaleCancelServiceClient(Binding binding, EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        notifyPharmacySaleCancelResponse PharmacySaleCancelService.notifyPharmacySaleCancel(notifyPharmacySaleCancelRequest request) {
            return base.Channel.notifyPharmacySaleCancel(request);
        }
        
        public pharmacySaleCancelServiceResponse notifyPharmacySaleCancel(pharmacySaleCancelServiceRequest PharmacySaleCancelServiceRequest) {
            notifyPharmacySaleCancelRequest inValue = new notifyPharmacySaleCancelRequest();
            inValue.PharmacySaleCancelServiceRequest = PharmacySaleCancelServiceRequest;
            notifyPharmacySaleCancelResponse retVal = ((PharmacySaleCancelService)(this)).notifyPharmacySaleCancel(inValue);
            return retVal.PharmacySaleCancelServiceResponse;
        }
    }
}
