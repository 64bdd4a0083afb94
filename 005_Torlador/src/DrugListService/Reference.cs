namespace Torlador.DrugListService {
    using System;
    using System.CodeDom.Compiler;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using System.Xml.Schema;
    using System.Xml.Serialization;

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/DrugListService")]
    public partial class faultBean {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string message { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/DrugListService")]
    public partial class drugListServiceRequest {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string DRUGSTATUS { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/DrugListService")]
    public partial class drug {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string GTIN { get; set; }
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=1)]
        public string DRUGNAME { get; set; }
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=2)]
        public string GENERICNAME { get; set; }
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=3)]
        public string REGISTRATIONNUMBER { get; set; }
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=4)]
        public decimal PRICE { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/DrugListService")]
    public partial class drugListServiceResponse {
        
        [XmlArrayAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        [XmlArrayItemAttribute("DRUG", Form=XmlSchemaForm.Unqualified, IsNullable=false)]
        public drug[] DRUGLIST { get; set; }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class getDrugListRequest {
        
        [MessageBodyMemberAttribute(Namespace="http://dtts.sfda.gov.sa/DrugListService", Order=0)]
        public drugListServiceRequest DrugListServiceRequest;
        
        public getDrugListRequest() {
        }
        
        public getDrugListRequest(drugListServiceRequest DrugListServiceRequest) {
            this.DrugListServiceRequest = DrugListServiceRequest;
        }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class getDrugListResponse {
        
        [MessageBodyMemberAttribute(Namespace="http://dtts.sfda.gov.sa/DrugListService", Order=0)]
        public drugListServiceResponse DrugListServiceResponse;
        
        public getDrugListResponse() {
        }
        
        public getDrugListResponse(drugListServiceResponse DrugListServiceResponse) {
            this.DrugListServiceResponse = DrugListServiceResponse;
        }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public partial class DrugListServiceClient : ClientBase<DrugListService>, DrugListService {
        
        public DrugListServiceClient(Binding binding, EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        getDrugListResponse DrugListService.getDrugList(getDrugListRequest request) {
            return base.Channel.getDrugList(request);
        }
        
        public drugListServiceResponse getDrugList(drugListServiceRequest DrugListServiceRequest) {
            getDrugListRequest inValue = new getDrugListRequest();
            inValue.DrugListServiceRequest = DrugListServiceRequest;
            getDrugListResponse retVal = ((DrugListService)(this)).getDrugList(inValue);
            return retVal.DrugListServiceResponse;
        }
    }
}
