namespace Logistics.SELRINIALogisticsReference {
    using System.Diagnostics;
    using System.Xml.Serialization;
    using System.Xml.Schema;
    using System.ServiceModel;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getFeeByOrderCodeResponse", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getFeeByOrderCodeResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public string ask;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public string sysTime;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public string orderCode;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=3)]
        public string msg;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=4)]
        public string baseFee;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=5)]
        public string regFee;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=6)]
        public string dealFee;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=7)]
        public string insurance;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=8)]
        public string totalFee;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=9)]
        public string currencyCode;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=10)]
        public string chargebackTime;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=11)]
        public string chargebackWorkDay;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=12)]
        public string shipTypeCode;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=13)]
        public string subShipType;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=14)]
        public string waybillCode;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=15)]
        public string discount;
        
        [System.Xml.Serialization.XmlElementAttribute("otherFee", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=16)]
        public otherFee[] otherFee;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=17)]
        public string originBaseFee;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=18)]
        public string originAddons;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=19)]
        public string stDealFee;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=20)]
        public string stRegFee;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=21)]
        public string feeWeight;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=22)]
        public string customerOrderNo;
        
        public getFeeByOrderCodeResponse() {
        }
        
                public getFeeByOrderCodeResponse(
                    string ask, string sysTime, string orderCode, string msg, string baseFee, string regFee, string dealFee, string insurance, 
                    string totalFee, string currencyCode, string chargebackTime, string chargebackWorkDay, string shipTypeCode, string subShipType, string waybillCode, string discount, otherFee[] otherFee, string originBaseFee, 
                    string originAddons, string stDealFee, string stRegFee, string feeWeight, string customerOrderNo) {
            this.ask = ask;
            this.sysTime = sysTime;
            this.orderCode = orderCode;
            this.msg = msg;
            this.baseFee = baseFee;
            this.regFee = regFee;
            this.dealFee = dealFee;
            this.insurance = insurance;
            this.totalFee = totalFee;
            this.currencyCode = currencyCode;
            this.chargebackTime = chargebackTime;
            this.chargebackWorkDay = chargebackWorkDay;
            this.shipTypeCode = shipTypeCode;
            this.subShipType = subShipType;
            this.waybillCode = waybillCode;
            this.discount = discount;
            this.otherFee = otherFee;
            this.originBaseFee = originBaseFee;
            this.originAddons = originAddons;
            this.stDealFee = stDealFee;
            this.stRegFee = stRegFee;
            this.feeWeight = feeWeight;
            this.customerOrderNo = customerOrderNo;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="batchAddOrders", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class batchAddOrdersRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute("orders", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public addOrderRequestInfoArray[] orders;
        
        public batchAddOrdersRequest() {
        }
        
        public batchAddOrdersRequest(HeaderRequest HeaderRequest, addOrderRequestInfoArray[] orders) {
            this.HeaderRequest = HeaderRequest;
            this.orders = orders;
        }
    }
    
    
    // The message and data types the pieces of this reference use. Request fields are those the
    // client wrappers set (inValue.X), reply fields those they read (retVal.Y); wrapper names as the
    // CODEGEN comments of the ShipRate and Warehouse contracts give them. The data types carry only
    // the elements this code writes; reply elements without a field are skipped when read.
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getCountries", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getCountriesRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        public getCountriesRequest() {
        }
        
        public getCountriesRequest(HeaderRequest HeaderRequest) {
            this.HeaderRequest = HeaderRequest;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getCountriesResponse", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getCountriesResponse {
        
        [System.Xml.Serialization.XmlElementAttribute("countries", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public country[] countries;
        
        public getCountriesResponse() {
        }
        
        public getCountriesResponse(country[] countries) {
            this.countries = countries;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getRates", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getRatesRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public getRatesRequestInfo ratesRequestInfo;
        
        public getRatesRequest() {
        }
        
        public getRatesRequest(HeaderRequest HeaderRequest, getRatesRequestInfo ratesRequestInfo) {
            this.HeaderRequest = HeaderRequest;
            this.ratesRequestInfo = ratesRequestInfo;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getRatesResponse", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getRatesResponse {
        
        [System.Xml.Serialization.XmlElementAttribute("rates", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public rate[] rates;
        
        public getRatesResponse() {
        }
        
        public getRatesResponse(rate[] rates) {
            this.rates = rates;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getRatesByType", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getRatesByTypeRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public getRatesByTypeRequestInfo ratesRequestInfo;
        
        public getRatesByTypeRequest() {
        }
        
        public getRatesByTypeRequest(HeaderRequest HeaderRequest, getRatesByTypeRequestInfo ratesRequestInfo) {
            this.HeaderRequest = HeaderRequest;
            this.ratesRequestInfo = ratesRequestInfo;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getRatesByTypeResponse", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getRatesByTypeResponse {
        
        [System.Xml.Serialization.XmlElementAttribute("rates", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public rate[] rates;
        
        public getRatesByTypeResponse() {
        }
        
        public getRatesByTypeResponse(rate[] rates) {
            this.rates = rates;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getRateByMode", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getRateByModeRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public getRateByModeRequestInfo ratesRequestInfo;
        
        public getRateByModeRequest() {
        }
        
        public getRateByModeRequest(HeaderRequest HeaderRequest, getRateByModeRequestInfo ratesRequestInfo) {
            this.HeaderRequest = HeaderRequest;
            this.ratesRequestInfo = ratesRequestInfo;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getRateByModeResponse", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getRateByModeResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public string totalfee;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public string costfee;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public string base_fee;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=3)]
        public string dealfee;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=4)]
        public string regfee;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=5)]
        public string addons;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=6)]
        public string deliverytime;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=7)]
        public string isweight;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=8)]
        public string iftracking;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=9)]
        public string classtype;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=10)]
        public string classtypecode;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=11)]
        public string shiptypecode;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=12)]
        public string shiptypename;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=13)]
        public string shiptypecnname;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=14)]
        public string isbattery;
        
        public getRateByModeResponse() {
        }
        
        public getRateByModeResponse(string totalfee, string costfee, string base_fee, string dealfee, string regfee, string addons, string deliverytime, string isweight, string iftracking, string classtype, string classtypecode, string shiptypecode, string shiptypename, string shiptypecnname, string isbattery) {
            this.totalfee = totalfee;
            this.costfee = costfee;
            this.base_fee = base_fee;
            this.dealfee = dealfee;
            this.regfee = regfee;
            this.addons = addons;
            this.deliverytime = deliverytime;
            this.isweight = isweight;
            this.iftracking = iftracking;
            this.classtype = classtype;
            this.classtypecode = classtypecode;
            this.shiptypecode = shiptypecode;
            this.shiptypename = shiptypename;
            this.shiptypecnname = shiptypecnname;
            this.isbattery = isbattery;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getShipTypes", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getShipTypesRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public int divisionId;
        
        public getShipTypesRequest() {
        }
        
        public getShipTypesRequest(HeaderRequest HeaderRequest, int divisionId) {
            this.HeaderRequest = HeaderRequest;
            this.divisionId = divisionId;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getShipTypesResponse", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getShipTypesResponse {
        
        [System.Xml.Serialization.XmlElementAttribute("shiptypes", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public shiptype[] shiptypes;
        
        public getShipTypesResponse() {
        }
        
        public getShipTypesResponse(shiptype[] shiptypes) {
            this.shiptypes = shiptypes;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getClassTypes", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getClassTypesRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        public getClassTypesRequest() {
        }
        
        public getClassTypesRequest(HeaderRequest HeaderRequest) {
            this.HeaderRequest = HeaderRequest;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getClassTypesResponse", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getClassTypesResponse {
        
        [System.Xml.Serialization.XmlElementAttribute("classtypes", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public classtype[] classtypes;
        
        public getClassTypesResponse() {
        }
        
        public getClassTypesResponse(classtype[] classtypes) {
            this.classtypes = classtypes;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="addOrder", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class addOrderRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public addOrderRequestInfoArray addOrderRequestInfo;
        
        public addOrderRequest() {
        }
        
        public addOrderRequest(HeaderRequest HeaderRequest, addOrderRequestInfoArray addOrderRequestInfo) {
            this.HeaderRequest = HeaderRequest;
            this.addOrderRequestInfo = addOrderRequestInfo;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="addOrderResponse", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class addOrderResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public string orderCode;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public string salesPlatform;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public string customerOrderNo;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=3)]
        public string operatingTime;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=4)]
        public string orderActionStatus;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=5)]
        public string exceptionCode;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=6)]
        public string notifyUrl;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=7)]
        public string note;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=8)]
        public string alert;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=9)]
        public string area;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=10)]
        public string trackingNumber;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=11)]
        public string trackingNumberUsps;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=12)]
        public string ae_code;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=13)]
        public string subShipType;
        
        public addOrderResponse() {
        }
        
        public addOrderResponse(string orderCode, string salesPlatform, string customerOrderNo, string operatingTime, string orderActionStatus, string exceptionCode, string notifyUrl, string note, string alert, string area, string trackingNumber, string trackingNumberUsps, string ae_code, string subShipType) {
            this.orderCode = orderCode;
            this.salesPlatform = salesPlatform;
            this.customerOrderNo = customerOrderNo;
            this.operatingTime = operatingTime;
            this.orderActionStatus = orderActionStatus;
            this.exceptionCode = exceptionCode;
            this.notifyUrl = notifyUrl;
            this.note = note;
            this.alert = alert;
            this.area = area;
            this.trackingNumber = trackingNumber;
            this.trackingNumberUsps = trackingNumberUsps;
            this.ae_code = ae_code;
            this.subShipType = subShipType;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="searchOrder", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class searchOrderRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public searchOrderRequestInfoArray searchOrderRequestInfo;
        
        public searchOrderRequest() {
        }
        
        public searchOrderRequest(HeaderRequest HeaderRequest, searchOrderRequestInfoArray searchOrderRequestInfo) {
            this.HeaderRequest = HeaderRequest;
            this.searchOrderRequestInfo = searchOrderRequestInfo;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="searchOrderResponse", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class searchOrderResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public orderInfoArray orderInfo;
        
        public searchOrderResponse() {
        }
        
        public searchOrderResponse(orderInfoArray orderInfo) {
            this.orderInfo = orderInfo;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="updateOrder", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class updateOrderRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public addOrderRequestInfoArray updateOrderInfo;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public string orderCode;
        
        public updateOrderRequest() {
        }
        
        public updateOrderRequest(HeaderRequest HeaderRequest, addOrderRequestInfoArray updateOrderInfo, string orderCode) {
            this.HeaderRequest = HeaderRequest;
            this.updateOrderInfo = updateOrderInfo;
            this.orderCode = orderCode;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="updateOrderResponse", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class updateOrderResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public string ask;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public string message;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public string time;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=3)]
        public string alert;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=4)]
        public string orderCode;
        
        public updateOrderResponse() {
        }
        
        public updateOrderResponse(string ask, string message, string time, string alert, string orderCode) {
            this.ask = ask;
            this.message = message;
            this.time = time;
            this.alert = alert;
            this.orderCode = orderCode;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="updateOrderStatus", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class updateOrderStatusRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public UpdateOrderStatusInfoArray updateOrderInfo;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public string orderCode;
        
        public updateOrderStatusRequest() {
        }
        
        public updateOrderStatusRequest(HeaderRequest HeaderRequest, UpdateOrderStatusInfoArray updateOrderInfo, string orderCode) {
            this.HeaderRequest = HeaderRequest;
            this.updateOrderInfo = updateOrderInfo;
            this.orderCode = orderCode;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="updateOrderStatusResponse", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class updateOrderStatusResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public string ask;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public string message;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public System.DateTime time;
        
        public updateOrderStatusResponse() {
        }
        
        public updateOrderStatusResponse(string ask, string message, System.DateTime time) {
            this.ask = ask;
            this.message = message;
            this.time = time;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="PROBLEMINFO", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getProblemInfoRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public string orderCode;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public string AEorderCode;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=3)]
        public string trackNumber;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=4)]
        public string orderType;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=5)]
        public string contentType;
        
        public getProblemInfoRequest() {
        }
        
        public getProblemInfoRequest(HeaderRequest HeaderRequest, string orderCode, string AEorderCode, string trackNumber, string orderType, string contentType) {
            this.HeaderRequest = HeaderRequest;
            this.orderCode = orderCode;
            this.AEorderCode = AEorderCode;
            this.trackNumber = trackNumber;
            this.orderType = orderType;
            this.contentType = contentType;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getProblemInfoResponse", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getProblemInfoResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public string ask;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public string message;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public string data;
        
        public getProblemInfoResponse() {
        }
        
        public getProblemInfoResponse(string ask, string message, string data) {
            this.ask = ask;
            this.message = message;
            this.data = data;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="reSetLabel", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class reSetLabelRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public reSetLabelInfoArray reSetLabelInfo;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public string orderCode;
        
        public reSetLabelRequest() {
        }
        
        public reSetLabelRequest(HeaderRequest HeaderRequest, reSetLabelInfoArray reSetLabelInfo, string orderCode) {
            this.HeaderRequest = HeaderRequest;
            this.reSetLabelInfo = reSetLabelInfo;
            this.orderCode = orderCode;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="RESULTS", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class reSetLabelResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public string ask;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public string message;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public string trackingNumber;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=3)]
        public System.DateTime time;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=4)]
        public string subShipType;
        
        public reSetLabelResponse() {
        }
        
        public reSetLabelResponse(string ask, string message, string trackingNumber, System.DateTime time, string subShipType) {
            this.ask = ask;
            this.message = message;
            this.trackingNumber = trackingNumber;
            this.time = time;
            this.subShipType = subShipType;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getFeeByOrderCode", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getFeeByOrderCodeRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public string orderCode;
        
        public getFeeByOrderCodeRequest() {
        }
        
        public getFeeByOrderCodeRequest(HeaderRequest HeaderRequest, string orderCode) {
            this.HeaderRequest = HeaderRequest;
            this.orderCode = orderCode;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getFeeByTime", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getFeeByTimeRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public string startime;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public string endtime;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=3)]
        public string page;
        
        public getFeeByTimeRequest() {
        }
        
        public getFeeByTimeRequest(HeaderRequest HeaderRequest, string startime, string endtime, string page) {
            this.HeaderRequest = HeaderRequest;
            this.startime = startime;
            this.endtime = endtime;
            this.page = page;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getFeeByTimeResponse", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getFeeByTimeResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public string ask;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public string sysTime;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public string msg;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=3)]
        public string page;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=4)]
        public string count;
        
        [System.Xml.Serialization.XmlElementAttribute("data", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=5)]
        public data[] data;
        
        public getFeeByTimeResponse() {
        }
        
        public getFeeByTimeResponse(string ask, string sysTime, string msg, string page, string count, data[] data) {
            this.ask = ask;
            this.sysTime = sysTime;
            this.msg = msg;
            this.page = page;
            this.count = count;
            this.data = data;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="updateOrderVolumeWeight", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class updateOrderVolumeWeightRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public updateOrderVolumeWeight updateOrderVolumeWeight;
        
        public updateOrderVolumeWeightRequest() {
        }
        
        public updateOrderVolumeWeightRequest(HeaderRequest HeaderRequest, updateOrderVolumeWeight updateOrderVolumeWeight) {
            this.HeaderRequest = HeaderRequest;
            this.updateOrderVolumeWeight = updateOrderVolumeWeight;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="RESULTS", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class updateOrderVolumeWeightResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public int status;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public string msg;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public string orderCode;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=3)]
        public string time;
        
        public updateOrderVolumeWeightResponse() {
        }
        
        public updateOrderVolumeWeightResponse(int status, string msg, string orderCode, string time) {
            this.status = status;
            this.msg = msg;
            this.orderCode = orderCode;
            this.time = time;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="batchAddOrdersResponse", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class batchAddOrdersResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public string ask;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public string operatingTime;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public string message;
        
        [System.Xml.Serialization.XmlElementAttribute("data", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=3)]
        public addOrderResponseData[] data;
        
        public batchAddOrdersResponse() {
        }
        
        public batchAddOrdersResponse(string ask, string operatingTime, string message, addOrderResponseData[] data) {
            this.ask = ask;
            this.operatingTime = operatingTime;
            this.message = message;
            this.data = data;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getOrders", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getOrdersRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public getOrdersRequestInfoArray getOrdersRequestInfo;
        
        public getOrdersRequest() {
        }
        
        public getOrdersRequest(HeaderRequest HeaderRequest, getOrdersRequestInfoArray getOrdersRequestInfo) {
            this.HeaderRequest = HeaderRequest;
            this.getOrdersRequestInfo = getOrdersRequestInfo;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="RESULTS", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getOrdersResponse {
        
        [System.Xml.Serialization.XmlElementAttribute("orderInfo", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public orderInfoArray[] orderInfo;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public string ask;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public string message;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=3)]
        public string systime;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=4)]
        public bool haveNext;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=5)]
        public int currentPage;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=6)]
        public int pageSize;
        
        public getOrdersResponse() {
        }
        
        public getOrdersResponse(orderInfoArray[] orderInfo, string ask, string message, string systime, bool haveNext, int currentPage, int pageSize) {
            this.orderInfo = orderInfo;
            this.ask = ask;
            this.message = message;
            this.systime = systime;
            this.haveNext = haveNext;
            this.currentPage = currentPage;
            this.pageSize = pageSize;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getRateByCodeAndMonth", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getRateByCodeAndMonthRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public getRateByCodeAndMonthRequestInfoArray getRateByCodeAndMonthRequestInfo;
        
        public getRateByCodeAndMonthRequest() {
        }
        
        public getRateByCodeAndMonthRequest(HeaderRequest HeaderRequest, getRateByCodeAndMonthRequestInfoArray getRateByCodeAndMonthRequestInfo) {
            this.HeaderRequest = HeaderRequest;
            this.getRateByCodeAndMonthRequestInfo = getRateByCodeAndMonthRequestInfo;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getRateByCodeAndMonthResponse", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getRateByCodeAndMonthResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public string ask;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public string message;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public string operatingTime;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=3)]
        public string currencyCode;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=4)]
        public string rate;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=5)]
        public string hk_rate;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=6)]
        public string year;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=7)]
        public string month;
        
        public getRateByCodeAndMonthResponse() {
        }
        
        public getRateByCodeAndMonthResponse(string ask, string message, string operatingTime, string currencyCode, string rate, string hk_rate, string year, string month) {
            this.ask = ask;
            this.message = message;
            this.operatingTime = operatingTime;
            this.currencyCode = currencyCode;
            this.rate = rate;
            this.hk_rate = hk_rate;
            this.year = year;
            this.month = month;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getWarehouseShipTypeRequest", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class getWarehouseShipTypeRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public getWarehouseShipTypeRequestInfoArray getWarehouseShipTypeRequestInfo;
        
        public getWarehouseShipTypeRequest() {
        }
        
        public getWarehouseShipTypeRequest(HeaderRequest HeaderRequest, getWarehouseShipTypeRequestInfoArray getWarehouseShipTypeRequestInfo) {
            this.HeaderRequest = HeaderRequest;
            this.getWarehouseShipTypeRequestInfo = getWarehouseShipTypeRequestInfo;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="addWarehouseOrderRequest", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class addWarehouseOrderRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public addWarehouseOrderRequestInfoArray addWarehouseOrderRequestInfo;
        
        public addWarehouseOrderRequest() {
        }
        
        public addWarehouseOrderRequest(HeaderRequest HeaderRequest, addWarehouseOrderRequestInfoArray addWarehouseOrderRequestInfo) {
            this.HeaderRequest = HeaderRequest;
            this.addWarehouseOrderRequestInfo = addWarehouseOrderRequestInfo;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="addWarehouseOrderResponse", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class addWarehouseOrderResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public string orderCode;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public string customerOrderNo;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public string operatingTime;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=3)]
        public string orderActionStatus;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=4)]
        public string exceptionCode;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=5)]
        public string notifyUrl;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=6)]
        public string note;
        
        public addWarehouseOrderResponse() {
        }
        
        public addWarehouseOrderResponse(string orderCode, string customerOrderNo, string operatingTime, string orderActionStatus, string exceptionCode, string notifyUrl, string note) {
            this.orderCode = orderCode;
            this.customerOrderNo = customerOrderNo;
            this.operatingTime = operatingTime;
            this.orderActionStatus = orderActionStatus;
            this.exceptionCode = exceptionCode;
            this.notifyUrl = notifyUrl;
            this.note = note;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="trackErrorLogRequest", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class trackErrorLogRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public trackErrorLogRequestInfoArray trackErrorLogRequestInfo;
        
        public trackErrorLogRequest() {
        }
        
        public trackErrorLogRequest(HeaderRequest HeaderRequest, trackErrorLogRequestInfoArray trackErrorLogRequestInfo) {
            this.HeaderRequest = HeaderRequest;
            this.trackErrorLogRequestInfo = trackErrorLogRequestInfo;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="PROBLEMINFO", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class trackErrorLogResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public string ask;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public string message;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public System.DateTime time;
        
        public trackErrorLogResponse() {
        }
        
        public trackErrorLogResponse(string ask, string message, System.DateTime time) {
            this.ask = ask;
            this.message = message;
            this.time = time;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="addEISOrder", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class addEISOrderRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public HeaderRequest HeaderRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public addEISOrderInfo addEISOrderInfo;
        
        public addEISOrderRequest() {
        }
        
        public addEISOrderRequest(HeaderRequest HeaderRequest, addEISOrderInfo addEISOrderInfo) {
            this.HeaderRequest = HeaderRequest;
            this.addEISOrderInfo = addEISOrderInfo;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="addEISOrderResponse", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public partial class addEISOrderResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        public string ask;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        public string trackingNumber;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        public string refCode;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=3)]
        public string message;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=4)]
        public string labelString;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=5)]
        public System.DateTime time;
        
        public addEISOrderResponse() {
        }
        
        public addEISOrderResponse(string ask, string trackingNumber, string refCode, string message, string labelString, System.DateTime time) {
            this.ask = ask;
            this.trackingNumber = trackingNumber;
            this.refCode = refCode;
            this.message = message;
            this.labelString = labelString;
            this.time = time;
        }
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class HeaderRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string userId;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string appKey;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string token;
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class addOrderRequestInfoArray {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string shipperName;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string shipperEmail;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string shipperAddress;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string shipperZipCode;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string shippingMethod;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int shipperAddressType;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string recipientName;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string recipientState;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string recipientCity;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string recipientAddress;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string recipientZipCode;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string recipientPhone;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string recipientEmail;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string goodsDescription;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string goodsQuantity;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string goodsDeclareWorth;
        
        [System.Xml.Serialization.XmlElementAttribute("goodsDetails", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public goodsDetailsArray[] goodsDetails;
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class goodsDetailsArray {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string detailDescription;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string detailQuantity;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string detailWorth;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string detailCustomLabel;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string detailDescriptionCN;
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class getOrdersRequestInfoArray {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string customerOrderNo;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string orderCode;
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class addEISOrderInfo {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class addOrderResponseData {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class addWarehouseOrderRequestInfoArray {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class classtype {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class country {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class data {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class getInventoryRequestInfoArray {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class getRateByCodeAndMonthRequestInfoArray {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class getRateByModeRequestInfo {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class getRatesByTypeRequestInfo {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class getRatesRequestInfo {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class getWarehouseShipTypeRequestInfoArray {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class orderInfoArray {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class otherFee {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class rate {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class reSetLabelInfoArray {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class searchOrderRequestInfoArray {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class shiptype {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class trackErrorLogRequestInfoArray {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class UpdateOrderStatusInfoArray {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class updateOrderVolumeWeight {
    }
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.example.org/ShipRate/")]
    public partial class warehouse {
    }
}
