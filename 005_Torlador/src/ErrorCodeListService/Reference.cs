namespace Torlador.ErrorCodeListService {
    using System;
    using System.CodeDom.Compiler;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using System.Xml.Schema;
    using System.Xml.Serialization;

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/ErrorCodeListService")]
    public partial class faultBean {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string message { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/ErrorCodeListService")]
    public partial class errorCodeListServiceRequest {
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/ErrorCodeListService")]
    public partial class errorDto {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string CODE { get; set; }
        
        [XmlArrayAttribute(Form=XmlSchemaForm.Unqualified, Order=1)]
        [XmlArrayItemAttribute("DESC", Form=XmlSchemaForm.Unqualified, IsNullable=false)]
        public errorCodeDescDto[] ERRORCODEDESC { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/ErrorCodeListService")]
    public partial class errorCodeDescDto {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string DESCRIPTION { get; set; }
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/ErrorCodeListService")]
    public partial class errorCodeListServiceResponse {
        
        [XmlArrayAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        [XmlArrayItemAttribute("ERROR", Form=XmlSchemaForm.Unqualified, IsNullable=false)]
        public errorDto[] ERRORCODELIST { get; set; }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class getErrorCodeListRequest {
        
        [MessageBodyMemberAttribute(Namespace="http://dtts.sfda.gov.sa/ErrorCodeListService", Order=0)]
        public errorCodeListServiceRequest ErrorCodeListServiceRequest;
        
        public getErrorCodeListRequest() {
        }
        
        public getErrorCodeListRequest(errorCodeListServiceRequest ErrorCodeListServiceRequest) {
            this.ErrorCodeListServiceRequest = ErrorCodeListServiceRequest;
        }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class getErrorCodeListResponse {
        
        [MessageBodyMemberAttribute(Namespace="http://dtts.sfda.gov.sa/ErrorCodeListService", Order=0)]
        public errorCodeListServiceResponse ErrorCodeListServiceResponse;
        
        public getErrorCodeListResponse() {
        }
        
        public getErrorCodeListResponse(errorCodeListServiceResponse ErrorCodeListServiceResponse) {
            this.ErrorCodeListServiceResponse = ErrorCodeListServiceResponse;
        }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public partial class ErrorCodeListServiceClient : ClientBase<ErrorCodeListService>, ErrorCodeListService {
        
        public ErrorCodeListServiceClient(Binding binding, EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        getErrorCodeListResponse ErrorCodeListService.getErrorCodeList(getErrorCodeListRequest request) {
            return base.Channel.getErrorCodeList(request);
        }
        
        public errorCodeListServiceResponse getErrorCodeList(errorCodeListServiceRequest ErrorCodeListServiceRequest) {
            getErrorCodeListRequest inValue = new getErrorCodeListRequest();
            inValue.ErrorCodeListServiceRequest = ErrorCodeListServiceRequest;
            getErrorCodeListResponse retVal = ((ErrorCodeListService)(this)).getErrorCodeList(inValue);
            return retVal.ErrorCodeListServiceResponse;
        }
    }
}
