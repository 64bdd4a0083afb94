namespace Torlador.PharmacySaleService {
    using System;
    using System.CodeDom.Compiler;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using System.Xml.Schema;
    using System.Xml.Serialization;

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [ServiceContractAttribute(Namespace="http://dtts.sfda.gov.sa/PharmacySaleService", ConfigurationName="PharmacySaleService.PharmacySaleService")]
    public interface PharmacySaleService {
        
        [OperationContractAttribute(Action="http://dtts.sfda.gov.sa/PharmacySaleService/PharmacySaleService/notifyPharmacySaleRequest", ReplyAction="http://dtts.sfda.gov.sa/PharmacySaleService/PharmacySaleService/notifyPharmacySaleResponse")]
        [FaultContractAttribute(typeof(faultBean), Action="http://dtts.sfda.gov.sa/PharmacySaleService/PharmacySaleService/notifyPharmacySale/Fault/ServiceError", Name="ServiceError")]
        [XmlSerializerFormatAttribute(SupportFaults=true)]
        notifyPharmacySaleResponse notifyPharmacySale(notifyPharmacySaleRequest request);
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/PharmacySaleService")]
    public partial class faultBean {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string message { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/PharmacySaleService")]
    public partial class pharmacySaleServiceRequest {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string PRESCRIPTIONID { get; set; }
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=1)]
        public string DOCTORID { get; set; }
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=2)]
        public string PATIENTNATIONALID { get; set; }
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=3)]
        public string TOGLN { get; set; }
        
        [XmlArrayAttribute(Form=XmlSchemaForm.Unqualified, Order=4)]
        [XmlArrayItemAttribute("PRODUCT", Form=XmlSchemaForm.Unqualified, IsNullable=false)]
        public product[] PRODUCTLIST { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/PharmacySaleService")]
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
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/PharmacySaleService")]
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
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/PharmacySaleService")]
    public partial class pharmacySaleServiceResponse {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string NOTIFICATIONID { get; set; }
        
        [XmlArrayAttribute(Form=XmlSchemaForm.Unqualified, Order=1)]
        [XmlArrayItemAttribute("PRODUCT", Form=XmlSchemaForm.Unqualified, IsNullable=false)]
        public productResponse[] PRODUCTLIST { get; set; }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class notifyPharmacySaleRequest {
        
        [MessageBodyMemberAttribute(Namespace="http://dtts.sfda.gov.sa/PharmacySaleService", Order=0)]
        public pharmacySaleServiceRequest PharmacySaleServiceRequest;
        
        public notifyPharmacySaleRequest() {
        }
        
        public notifyPharmacySaleRequest(pharmacySaleServiceRequest PharmacySaleServiceRequest) {
            this.PharmacySaleServiceRequest = PharmacySaleServiceRequest;
        }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class notifyPharmacySaleResponse {
        
        [MessageBodyMemberAttribute(Namespace="http://dtts.sfda.gov.sa/PharmacySaleService", Order=0)]
        public pharmacySaleServiceResponse PharmacySaleServiceResponse;
        
        public notifyPharmacySaleResponse() {
        }
        
        public notifyPharmacySaleResponse(pharmacySaleServiceResponse PharmacySaleServiceResponse) {
            this.PharmacySaleServiceResponse = PharmacySaleServiceResponse;
        }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public partial class PharmacySaleServiceClient : ClientBase<PharmacySaleService>, PharmacySaleService {
        
        public PharmacySaleServiceClient(Binding binding, EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        notifyPharmacySaleResponse PharmacySaleService.notifyPharmacySale(notifyPharmacySaleRequest request) {
            return base.Channel.notifyPharmacySale(request);
        }
        
        public pharmacySaleServiceResponse notifyPharmacySale(pharmacySaleServiceRequest PharmacySaleServiceRequest) {
            notifyPharmacySaleRequest inValue = new notifyPharmacySaleRequest();
            inValue.PharmacySaleServiceRequest = PharmacySaleServiceRequest;
            notifyPharmacySaleResponse retVal = ((PharmacySaleService)(this)).notifyPharmacySale(inValue);
            return retVal.PharmacySaleServiceResponse;
        }
    }
}
