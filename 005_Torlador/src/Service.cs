/*
 * Wraps a set of generated SOAP clients for drug lists, error codes, pharmacy sales, returns and
 * dispatch notices behind one class. The constructor builds one HTTPS binding with basic
 * authentication, points each client at the base address plus its own path, and gives every client
 * the same user name and password. The sale, cancel, return and accept calls fill in a request and
 * pass the client call to MakeRequest. MakeRequest applies the TLS protocol choice, then runs the
 * call and turns an exception whose message is a known code into an Error in the returned tuple.
 * The drug and error list calls apply the protocol choice themselves and let every exception reach
 * the caller.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Security;
using System.ServiceModel;
using System.ServiceModel.Security;
using Torlador.AcceptDispatchService;
using Torlador.AcceptService;
using Torlador.DispatchDetailService;
using Torlador.DrugListService;
using Torlador.ErrorCodeListService;
using Torlador.PackageQueryService;
using Torlador.PharmacySaleService;
using Torlador.PharmacySaleCancelService;
using Torlador.ReturnService;
using Torlador.StakeholderListService;

namespace Torlador
{
    /// <summary>
    /// Holds one client per remote service, all created in the constructor and sharing one binding,
    /// so settings such as timeouts cannot differ between services.
    /// </summary>
    public class Service
    {
        /// <summary>
        /// Zero or negative leaves the process-wide TLS setting alone; a positive value is cast to
        /// SecurityProtocolType before each call.
        /// </summary>
        private readonly int sslKind;

        private DrugListServiceClient DrugListService { get; }

        private ErrorCodeListServiceClient ErrorCodeListService { get; }

        private StakeholderListServiceClient StakeholderListService { get; }

        private PharmacySaleServiceClient PharmacySaleService { get; }

        private PharmacySaleCancelServiceClient PharmacySaleCancelService { get; }

        private ReturnServiceClient ReturnService { get; }

        private AcceptServiceClient AcceptService { get; }

        private AcceptDispatchServiceClient AcceptDispatchService { get; }

        private DispatchDetailServiceClient DispatchDetailService { get; }

        private PackageQueryServiceClient PackageQueryService { get; }

        /// <summary>
        /// Every client receives the same credentials; there is no way to change them after
        /// construction.
        /// </summary>
        public Service(int sslKind, string userName, string password)
        {
            // The base address comes from the host program's TorladorUrl app setting, else the real host.
            var baseUrl = System.Configuration.ConfigurationManager.AppSettings["TorladorUrl"] ?? "https://torlador.sfda.gov.sa/ws/";
            // Transport mode requires an https address; the user name and password travel as an
            // HTTP Basic header over TLS.
            var binding = new BasicHttpBinding(BasicHttpSecurityMode.Transport);
            binding.Security.Transport.ClientCredentialType = HttpClientCredentialType.Basic;
            binding.Security.Message.ClientCredentialType = BasicHttpMessageCredentialType.UserName;
            // Allows responses of up to 20,000,000 bytes, so large lists such as the full drug
            // list are not rejected; the buffer size must match the received size for buffered
            // transfer.
            binding.MaxReceivedMessageSize = 20000000;
            binding.MaxBufferSize = 20000000;
            binding.MaxBufferPoolSize = 20000000;
            // String content may reach 200,000,000 characters, ten times the message limit, so the
            // message size is the limit reached first.
            binding.ReaderQuotas.MaxDepth = 32;
            binding.ReaderQuotas.MaxArrayLength = 20000000;
            binding.ReaderQuotas.MaxStringContentLength = 200000000;
            // All four timeouts are ten minutes, so a hung call blocks the caller that long before
            // failing.
            binding.SendTimeout = new TimeSpan(0, 10, 0);
            binding.ReceiveTimeout = new TimeSpan(0, 10, 0);
            binding.OpenTimeout = new TimeSpan(0, 10, 0);
            binding.CloseTimeout = new TimeSpan(0, 10, 0);

            // The address is plain concatenation, so the base must end with a slash: a base ending
            // in ws/ gives ws/DrugListService/DrugListService.
            DrugListService = new DrugListServiceClient(binding, new EndpointAddress(baseUrl + "DrugListService/DrugListService"));
            DrugListService.ClientCredentials.UserName.UserName = userName;
            DrugListService.ClientCredentials.UserName.Password = password;

            ErrorCodeListService = new ErrorCodeListServiceClient(binding, new EndpointAddress(baseUrl + "ErrorCodeListService/ErrorCodeListService"));
            ErrorCodeListService.ClientCredentials.UserName.UserName = userName;
            ErrorCodeListService.ClientCredentials.UserName.Password = password;

            PharmacySaleService = new PharmacySaleServiceClient(binding, new EndpointAddress(baseUrl + "PharmacySaleService/PharmacySaleService"));
            PharmacySaleService.ClientCredentials.UserName.UserName = userName;
            PharmacySaleService.ClientCredentials.UserName.Password = password;

            PharmacySaleCancelService = new PharmacySaleCancelServiceClient(binding, new EndpointAddress(baseUrl + "PharmacySaleCancelService/PharmacySaleCancelService"));
            PharmacySaleCancelService.ClientCredentials.UserName.UserName = userName;
            PharmacySaleCancelService.ClientCredentials.UserName.Password = password;

            ReturnService = new ReturnServiceClient(binding, new EndpointAddress(baseUrl + "ReturnService/ReturnService"));
            ReturnService.ClientCredentials.UserName.UserName = userName;
            ReturnService.ClientCredentials.UserName.Password = password;

            AcceptService = new AcceptServiceClient(binding, new EndpointAddress(baseUrl + "AcceptService/AcceptService"));
            AcceptService.ClientCredentials.UserName.UserName = userName;
            AcceptService.ClientCredentials.UserName.Password = password;

            AcceptDispatchService = new AcceptDispatchServiceClient(binding, new EndpointAddress(baseUrl + "AcceptDispatchService/AcceptDispatchService"));
            AcceptDispatchService.ClientCredentials.UserName.UserName = userName;
            AcceptDispatchService.ClientCredentials.UserName.Password = password;

            DispatchDetailService = new DispatchDetailServiceClient(binding, new EndpointAddress(baseUrl + "DispatchDetailService/DispatchDetailService"));
            DispatchDetailService.ClientCredentials.UserName.UserName = userName;
            DispatchDetailService.ClientCredentials.UserName.Password = password;

            StakeholderListService = new StakeholderListServiceClient(binding, new EndpointAddress(baseUrl + "StakeholderListService/StakeholderListService"));
            StakeholderListService.ClientCredentials.UserName.UserName = userName;
            StakeholderListService.ClientCredentials.UserName.Password = password;

            PackageQueryService = new PackageQueryServiceClient(binding, new EndpointAddress(baseUrl + "PackageQueryService/PackageQueryService"));
            PackageQueryService.ClientCredentials.UserName.UserName = userName;
            PackageQueryService.ClientCredentials.UserName.Password = password;


            // Stored last but only read in CheckSSLKind, which runs before each call, so the order
            // here does not matter.
            this.sslKind = sslKind;
        }

        /// <summary>
        /// Flat copy of one drug entry with the fields the callers use.
        /// </summary>
        public class DrugInfo
        {
            public string GTIN { get; set; }
            public string Name { get; set; }
            public string RegNo { get; set; }
            public string GenericName { get; set; }
            public decimal Price { get; set; }
        }

        /// <summary>
        /// Unlike the other calls, this does not map errors; every failure is thrown to the caller.
        /// </summary>
        public List<DrugInfo> GetDrugList()
        {
            // Must run before the client call so the chosen TLS version is in force when the
            // connection opens.
            CheckSSLKind();
            // The status filter is always sent as "-1"; callers cannot choose another.
            var res = DrugListService.getDrugList(new drugListServiceRequest
            {
                DRUGSTATUS = "-1"
            });
            var list = new List<DrugInfo>();
            // If the response has no DRUGLIST, this foreach throws a NullReferenceException to the
            // caller.
            foreach (var d in res.DRUGLIST)
                list.Add(new DrugInfo
                {
                    GTIN = d.GTIN,
                    Name = d.DRUGNAME,
                    GenericName = d.GENERICNAME,
                    Price = d.PRICE,
                    RegNo = d.REGISTRATIONNUMBER
                });
            return list;
        }

        public errorDto[] GetErrorList()
        {
            // GetErrorList does not go through MakeRequest, so every failure here is thrown to the
            // caller, not mapped to an Error.
            CheckSSLKind();
            var res = ErrorCodeListService.getErrorCodeList(new errorCodeListServiceRequest());
            return res.ERRORCODELIST;
        }

        /// <summary>
        /// Returns the response with a null Error on success, or a default response with an Error
        /// when the failure message is a known code.
        /// </summary>
        public Tuple<pharmacySaleServiceResponse, Error> Sale(Torlador.PharmacySaleService.product[] products, string toGLN = "0000000000000")
        {
            // Doctor, patient and prescription ids are always "0"; only the product list and
            // target GLN vary.
            var request = new pharmacySaleServiceRequest
            {
                DOCTORID = "0",
                PATIENTNATIONALID = "0",
                PRESCRIPTIONID = "0",
                TOGLN = toGLN,
                PRODUCTLIST = products,
            };
            // The lambda defers the call so MakeRequest can set the protocol first and catch what
            // it throws.
            return MakeRequest(() => PharmacySaleService.notifyPharmacySale(request));
        }

        /// <summary>
        /// Same pattern as Sale, with only the prescription id fixed to "0".
        /// </summary>
        public Tuple<pharmacySaleCancelServiceResponse, Error> SaleCancel(Torlador.PharmacySaleCancelService.product[] products, string toGLN = "0000000000000")
        {
            var request = new pharmacySaleCancelServiceRequest
            {
                PRESCRIPTIONID = "0",
                TOGLN = toGLN,
                PRODUCTLIST = products,
            };
            return MakeRequest(() => PharmacySaleCancelService.notifyPharmacySaleCancel(request));
        }

        /// <summary>
        /// Unlike Sale and SaleCancel, the target GLN has no default and must be given.
        /// </summary>
        public Tuple<returnServiceResponse, Error> Return(string toGLN, Torlador.ReturnService.product[] products)
        {
            var request = new returnServiceRequest
            {
                TOGLN = toGLN,
                PRODUCTLIST = products,
            };
            return MakeRequest(() => ReturnService.notifyReturn(request));
        }

        /// <summary>
        /// Sends only the product list; no GLN or other field is set.
        /// </summary>
        public Tuple<acceptServiceResponse, Error> Accept(Torlador.AcceptService.product[] products)
        {
            var request = new acceptServiceRequest
            {
                PRODUCTLIST = products
            };
            return MakeRequest(() => AcceptService.notifyAccept(request));
        }

        /// <summary>
        /// Both this and DispatchDetail send a dispatch notification id, each to its own client's
        /// notifyAccept.
        /// </summary>
        public Tuple<acceptDispatchServiceResponse, Error> AcceptDispatch(string notificationId)
        {
            var request = new acceptDispatchServiceRequest
            {
                DISPATCHNOTIFICATIONID = notificationId
            };
            return MakeRequest(() => AcceptDispatchService.notifyAccept(request));
        }

        public Tuple<dispatchDetailServiceResponse, Error> DispatchDetail(string notificationId)
        {
            var request = new dispatchDetailServiceRequest
            {
                DISPATCHNOTIFICATIONID = notificationId,
            };
            // Goes through MakeRequest, so a known error message comes back as an Error, not as an
            // exception.
            return MakeRequest(() => DispatchDetailService.notifyAccept(request));
        }

        /// <summary>
        /// Shared wrapper for the notify calls: on success returns (result, null); on a mapped
        /// failure returns (default(T), Error), which is null for the reference-type responses used
        /// here.
        /// </summary>
        private Tuple<T, Error> MakeRequest<T>(Func<T> action)
        {
            CheckSSLKind();
            T res;
            try
            {
                res = action.Invoke();
            }
            catch (Exception ex)
            {
                var msg = ex.Message;
                // Messages longer than 50 characters are rethrown without a lookup; a shorter one
                // is mapped only if it is exactly a key in ErrorHelper.Errors.
                if (msg.Length > 50 || !ErrorHelper.Errors.ContainsKey(msg))
                    throw ex;
                // For example, if the service fails with a message that is a key in
                // ErrorHelper.Errors, the caller gets a null response and that key's Error, and
                // must check Item2 before using Item1.
                return new Tuple<T, Error>(default(T), ErrorHelper.Errors[msg]);
            }
            // Reached only when the call returned; a null Error means success.
            return new Tuple<T, Error>(res, null);
        }

        /// <summary>
        /// ServicePointManager is static, so this changes the protocol for every HTTP connection in
        /// the process, not just these clients.
        /// </summary>
        private void CheckSSLKind()
        {
            // Because of this guard, a value of zero keeps whatever protocol the process already
            // uses.
            if (sslKind > 0)
                ServicePointManager.SecurityProtocol = (SecurityProtocolType)sslKind;
        }
    }
}
