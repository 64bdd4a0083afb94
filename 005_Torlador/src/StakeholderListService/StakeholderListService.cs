namespace Torlador.StakeholderListService {
    using System;
    using System.CodeDom.Compiler;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using System.Xml.Schema;
    using System.Xml.Serialization;

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [ServiceContractAttribute(Namespace="http://dtts.sfda.gov.sa/StakeholderListService", ConfigurationName="StakeholderListService.StakeholderListService")]
    public interface StakeholderListService {
        
        [OperationContractAttribute(Action="http://dtts.sfda.gov.sa/StakeholderListService/StakeholderListService/getStakeholderListRequest", ReplyAction="http://dtts.sfda.gov.sa/StakeholderListService/StakeholderListService/getStakeholderListResponse")]
        [FaultContractAttribute(typeof(faultBean), Action="http://dtts.sfda.gov.sa/StakeholderListService/StakeholderListService/getStakeholderList/Fault/ServiceError", Name="ServiceError")]
        [XmlSerializerFormatAttribute(SupportFaults=true)]
        getStakeholderListResponse getStakeholderList(getStakeholderListRequest request);
    }

    [GeneratedCodeAttribute("System.Xml", "4.8.3761.0")]
    [SerializableAttribute()]
    [XmlTypeAttribute(Namespace="http://dtts.sfda.gov.sa/StakeholderListService")]
    public partial class faultBean {
        
        [XmlElementAttribute(Form=XmlSchemaForm.Unqualified, Order=0)]
        public string message { get; set; }
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class getStakeholderListRequest {
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(IsWrapped=false)]
    public partial class getStakeholderListResponse {
    }

    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public partial class StakeholderListServiceClient : ClientBase<StakeholderListService>, StakeholderListService {
        
        public StakeholderListServiceClient(Binding binding, EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        getStakeholderListResponse StakeholderListService.getStakeholderList(getStakeholderListRequest request) {
            return base.Channel.getStakeholderList(request);
        }
    }
}
