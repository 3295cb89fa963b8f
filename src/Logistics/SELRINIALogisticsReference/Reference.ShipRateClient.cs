namespace Logistics.SELRINIALogisticsReference {
    using System;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getWarehouseRequest", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public class getWarehouseRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Logistics.SELRINIALogisticsReference.HeaderRequest HeaderRequest;
        
        public getWarehouseRequest() {
        }
        
        public getWarehouseRequest(Logistics.SELRINIALogisticsReference.HeaderRequest HeaderRequest) {
            this.HeaderRequest = HeaderRequest;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getWarehouseResponce", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public class getWarehouseResponse {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute("warehouses", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Logistics.SELRINIALogisticsReference.warehouse[] warehouses;
        
        public getWarehouseResponse() {
        }
        
        public getWarehouseResponse(Logistics.SELRINIALogisticsReference.warehouse[] warehouses) {
            this.warehouses = warehouses;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getInventoryRequest", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public class getInventoryRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Logistics.SELRINIALogisticsReference.HeaderRequest HeaderRequest;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Logistics.SELRINIALogisticsReference.getInventoryRequestInfoArray getInventoryRequestInfo;
        
        public getInventoryRequest() {
        }
        
        public getInventoryRequest(Logistics.SELRINIALogisticsReference.HeaderRequest HeaderRequest, Logistics.SELRINIALogisticsReference.getInventoryRequestInfoArray getInventoryRequestInfo) {
            this.HeaderRequest = HeaderRequest;
            this.getInventoryRequestInfo = getInventoryRequestInfo;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getInventoryResponse", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public class getInventoryResponse {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string productNumber;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string productName;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string systemSerialNumber;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=3)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public float declaredValue;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=4)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string productStatus;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=5)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int quantity;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=6)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string warehouse;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=7)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public float weight;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=8)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public float length;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=9)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public float width;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=10)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public float height;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=11)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string shortDescription;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=12)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string description;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=13)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public System.DateTime addTime;
        
        public getInventoryResponse() {
        }
        
        public getInventoryResponse(string productNumber, string productName, string systemSerialNumber, float declaredValue, string productStatus, int quantity, string warehouse, float weight, float length, float width, float height, string shortDescription, string description, System.DateTime addTime) {
            this.productNumber = productNumber;
            this.productName = productName;
            this.systemSerialNumber = systemSerialNumber;
            this.declaredValue = declaredValue;
            this.productStatus = productStatus;
            this.quantity = quantity;
            this.warehouse = warehouse;
            this.weight = weight;
            this.length = length;
            this.width = width;
            this.height = height;
            this.shortDescription = shortDescription;
            this.description = description;
            this.addTime = addTime;
        }
    }

    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class ShipRateClient : System.ServiceModel.ClientBase<ShipRate>, ShipRate {
        
        public ShipRateClient() {
        }
        
        public ShipRateClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public ShipRateClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public ShipRateClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public ShipRateClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        getCountriesResponse Logistics.SELRINIALogisticsReference.ShipRate.getCountries(getCountriesRequest request) {
            return base.Channel.getCountries(request);
        }
        
        public country[] getCountries(HeaderRequest HeaderRequest) {
            getCountriesRequest inValue = new getCountriesRequest();
            inValue.HeaderRequest = HeaderRequest;
            getCountriesResponse retVal = ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).getCountries(inValue);
            return retVal.countries;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<getCountriesResponse> Logistics.SELRINIALogisticsReference.ShipRate.getCountriesAsync(getCountriesRequest request) {
            return base.Channel.getCountriesAsync(request);
        }
        
        public System.Threading.Tasks.Task<getCountriesResponse> getCountriesAsync(HeaderRequest HeaderRequest) {
            getCountriesRequest inValue = new getCountriesRequest();
            inValue.HeaderRequest = HeaderRequest;
            return ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).getCountriesAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        getRatesResponse Logistics.SELRINIALogisticsReference.ShipRate.getRates(getRatesRequest request) {
            return base.Channel.getRates(request);
        }
        
        public rate[] getRates(HeaderRequest HeaderRequest, getRatesRequestInfo ratesRequestInfo) {
            getRatesRequest inValue = new getRatesRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.ratesRequestInfo = ratesRequestInfo;
            getRatesResponse retVal = ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).getRates(inValue);
            return retVal.rates;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<getRatesResponse> Logistics.SELRINIALogisticsReference.ShipRate.getRatesAsync(getRatesRequest request) {
            return base.Channel.getRatesAsync(request);
        }
        
        public System.Threading.Tasks.Task<getRatesResponse> getRatesAsync(HeaderRequest HeaderRequest, getRatesRequestInfo ratesRequestInfo) {
            getRatesRequest inValue = new getRatesRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.ratesRequestInfo = ratesRequestInfo;
            return ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).getRatesAsync(inValue);
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        getRatesByTypeResponse Logistics.SELRINIALogisticsReference.ShipRate.getRatesByType(getRatesByTypeRequest request) {
            return base.Channel.getRatesByType(request);
        }
        
        public rate[] getRatesByType(HeaderRequest HeaderRequest, getRatesByTypeRequestInfo ratesRequestInfo) {
            getRatesByTypeRequest inValue = new getRatesByTypeRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.ratesRequestInfo = ratesRequestInfo;
            getRatesByTypeResponse retVal = ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).getRatesByType(inValue);
            return retVal.rates;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<getRatesByTypeResponse> Logistics.SELRINIALogisticsReference.ShipRate.getRatesByTypeAsync(getRatesByTypeRequest request) {
            return base.Channel.getRatesByTypeAsync(request);
        }
        
        public System.Threading.Tasks.Task<getRatesByTypeResponse> getRatesByTypeAsync(HeaderRequest HeaderRequest, getRatesByTypeRequestInfo ratesRequestInfo) {
            getRatesByTypeRequest inValue = new getRatesByTypeRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.ratesRequestInfo = ratesRequestInfo;
            return ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).getRatesByTypeAsync(inValue);
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        getRateByModeResponse Logistics.SELRINIALogisticsReference.ShipRate.getRateByMode(getRateByModeRequest request) {
            return base.Channel.getRateByMode(request);
        }
        
        public string getRateByMode(HeaderRequest HeaderRequest, getRateByModeRequestInfo ratesRequestInfo, out string costfee, out string base_fee, out string dealfee, out string regfee, out string addons, out string deliverytime, out string isweight, out string iftracking, out string classtype, out string classtypecode, out string shiptypecode, out string shiptypename, out string shiptypecnname, out string isbattery) {
            getRateByModeRequest inValue = new getRateByModeRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.ratesRequestInfo = ratesRequestInfo;
            getRateByModeResponse retVal = ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).getRateByMode(inValue);
            costfee = retVal.costfee;
            base_fee = retVal.base_fee;
            dealfee = retVal.dealfee;
            regfee = retVal.regfee;
            addons = retVal.addons;
            deliverytime = retVal.deliverytime;
            isweight = retVal.isweight;
            iftracking = retVal.iftracking;
            classtype = retVal.classtype;
            classtypecode = retVal.classtypecode;
            shiptypecode = retVal.shiptypecode;
            shiptypename = retVal.shiptypename;
            shiptypecnname = retVal.shiptypecnname;
            isbattery = retVal.isbattery;
            return retVal.totalfee;
        }

        public System.Threading.Tasks.Task<getRateByModeResponse> getRateByModeAsync(getRateByModeRequest request) {
            return base.Channel.getRateByModeAsync(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        getShipTypesResponse Logistics.SELRINIALogisticsReference.ShipRate.getShipTypes(getShipTypesRequest request) {
            return base.Channel.getShipTypes(request);
        }
        
        public shiptype[] getShipTypes(HeaderRequest HeaderRequest, int divisionId) {
            getShipTypesRequest inValue = new getShipTypesRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.divisionId = divisionId;
            getShipTypesResponse retVal = ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).getShipTypes(inValue);
            return retVal.shiptypes;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<getShipTypesResponse> Logistics.SELRINIALogisticsReference.ShipRate.getShipTypesAsync(getShipTypesRequest request) {
            return base.Channel.getShipTypesAsync(request);
        }
        
        public System.Threading.Tasks.Task<getShipTypesResponse> getShipTypesAsync(HeaderRequest HeaderRequest, int divisionId) {
            getShipTypesRequest inValue = new getShipTypesRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.divisionId = divisionId;
            return ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).getShipTypesAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        getClassTypesResponse Logistics.SELRINIALogisticsReference.ShipRate.getClassTypes(getClassTypesRequest request) {
            return base.Channel.getClassTypes(request);
        }
        
        public classtype[] getClassTypes(HeaderRequest HeaderRequest) {
            getClassTypesRequest inValue = new getClassTypesRequest();
            inValue.HeaderRequest = HeaderRequest;
            getClassTypesResponse retVal = ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).getClassTypes(inValue);
            return retVal.classtypes;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<getClassTypesResponse> Logistics.SELRINIALogisticsReference.ShipRate.getClassTypesAsync(getClassTypesRequest request) {
            return base.Channel.getClassTypesAsync(request);
        }
        
        public System.Threading.Tasks.Task<getClassTypesResponse> getClassTypesAsync(HeaderRequest HeaderRequest) {
            getClassTypesRequest inValue = new getClassTypesRequest();
            inValue.HeaderRequest = HeaderRequest;
            return ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).getClassTypesAsync(inValue);
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        addOrderResponse Logistics.SELRINIALogisticsReference.ShipRate.addOrder(addOrderRequest request) {
            return base.Channel.addOrder(request);
        }
        
        public string addOrder(HeaderRequest HeaderRequest, addOrderRequestInfoArray addOrderRequestInfo, out string salesPlatform, out string customerOrderNo, out string operatingTime, out string orderActionStatus, out string exceptionCode, out string notifyUrl, out string note, out string alert, out string area, out string trackingNumber, out string trackingNumberUsps, out string ae_code, out string subShipType) {
            addOrderRequest inValue = new addOrderRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.addOrderRequestInfo = addOrderRequestInfo;
            addOrderResponse retVal = ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).addOrder(inValue);
            salesPlatform = retVal.salesPlatform;
            customerOrderNo = retVal.customerOrderNo;
            operatingTime = retVal.operatingTime;
            orderActionStatus = retVal.orderActionStatus;
            exceptionCode = retVal.exceptionCode;
            notifyUrl = retVal.notifyUrl;
            note = retVal.note;
            alert = retVal.alert;
            area = retVal.area;
            trackingNumber = retVal.trackingNumber;
            trackingNumberUsps = retVal.trackingNumberUsps;
            ae_code = retVal.ae_code;
            subShipType = retVal.subShipType;
            return retVal.orderCode;
        }

        public System.Threading.Tasks.Task<addOrderResponse> addOrderAsync(addOrderRequest request) {
            return base.Channel.addOrderAsync(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        searchOrderResponse Logistics.SELRINIALogisticsReference.ShipRate.searchOrder(searchOrderRequest request) {
            return base.Channel.searchOrder(request);
        }
        
        public orderInfoArray searchOrder(HeaderRequest HeaderRequest, searchOrderRequestInfoArray searchOrderRequestInfo) {
            searchOrderRequest inValue = new searchOrderRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.searchOrderRequestInfo = searchOrderRequestInfo;
            searchOrderResponse retVal = ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).searchOrder(inValue);
            return retVal.orderInfo;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<searchOrderResponse> Logistics.SELRINIALogisticsReference.ShipRate.searchOrderAsync(searchOrderRequest request) {
            return base.Channel.searchOrderAsync(request);
        }
        
        public System.Threading.Tasks.Task<searchOrderResponse> searchOrderAsync(HeaderRequest HeaderRequest, searchOrderRequestInfoArray searchOrderRequestInfo) {
            searchOrderRequest inValue = new searchOrderRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.searchOrderRequestInfo = searchOrderRequestInfo;
            return ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).searchOrderAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        updateOrderResponse Logistics.SELRINIALogisticsReference.ShipRate.updateOrder(updateOrderRequest request) {
            return base.Channel.updateOrder(request);
        }
        
        public string updateOrder(HeaderRequest HeaderRequest, addOrderRequestInfoArray updateOrderInfo, ref string orderCode, out string message, out string time, out string alert) {
            updateOrderRequest inValue = new updateOrderRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.updateOrderInfo = updateOrderInfo;
            inValue.orderCode = orderCode;
            updateOrderResponse retVal = ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).updateOrder(inValue);
            message = retVal.message;
            time = retVal.time;
            alert = retVal.alert;
            orderCode = retVal.orderCode;
            return retVal.ask;
        }
        
        public System.Threading.Tasks.Task<updateOrderResponse> updateOrderAsync(updateOrderRequest request) {
            return base.Channel.updateOrderAsync(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        updateOrderStatusResponse Logistics.SELRINIALogisticsReference.ShipRate.updateOrderStatus(updateOrderStatusRequest request) {
            return base.Channel.updateOrderStatus(request);
        }
        
        public string updateOrderStatus(HeaderRequest HeaderRequest, UpdateOrderStatusInfoArray updateOrderInfo, string orderCode, out string message, out System.DateTime time) {
            updateOrderStatusRequest inValue = new updateOrderStatusRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.updateOrderInfo = updateOrderInfo;
            inValue.orderCode = orderCode;
            updateOrderStatusResponse retVal = ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).updateOrderStatus(inValue);
            message = retVal.message;
            time = retVal.time;
            return retVal.ask;
        }
        
        public System.Threading.Tasks.Task<updateOrderStatusResponse> updateOrderStatusAsync(updateOrderStatusRequest request) {
            return base.Channel.updateOrderStatusAsync(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        getProblemInfoResponse Logistics.SELRINIALogisticsReference.ShipRate.getProblemInfo(getProblemInfoRequest request) {
            return base.Channel.getProblemInfo(request);
        }
        
        public string getProblemInfo(HeaderRequest HeaderRequest, string orderCode, string AEorderCode, string trackNumber, string orderType, string contentType, out string message, out string data) {
            getProblemInfoRequest inValue = new getProblemInfoRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.orderCode = orderCode;
            inValue.AEorderCode = AEorderCode;
            inValue.trackNumber = trackNumber;
            inValue.orderType = orderType;
            inValue.contentType = contentType;
            getProblemInfoResponse retVal = ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).getProblemInfo(inValue);
            message = retVal.message;
            data = retVal.data;
            return retVal.ask;
        }
        
        public System.Threading.Tasks.Task<getProblemInfoResponse> getProblemInfoAsync(getProblemInfoRequest request) {
            return base.Channel.getProblemInfoAsync(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        reSetLabelResponse Logistics.SELRINIALogisticsReference.ShipRate.reSetLabel(reSetLabelRequest request) {
            return base.Channel.reSetLabel(request);
        }
        
        public string reSetLabel(HeaderRequest HeaderRequest, reSetLabelInfoArray reSetLabelInfo, string orderCode, out string message, out string trackingNumber, out System.DateTime time, out string subShipType) {
            reSetLabelRequest inValue = new reSetLabelRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.reSetLabelInfo = reSetLabelInfo;
            inValue.orderCode = orderCode;
            reSetLabelResponse retVal = ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).reSetLabel(inValue);
            message = retVal.message;
            trackingNumber = retVal.trackingNumber;
            time = retVal.time;
            subShipType = retVal.subShipType;
            return retVal.ask;
        }
        
        public System.Threading.Tasks.Task<reSetLabelResponse> reSetLabelAsync(reSetLabelRequest request) {
            return base.Channel.reSetLabelAsync(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        getFeeByOrderCodeResponse Logistics.SELRINIALogisticsReference.ShipRate.getFeeByOrderCode(getFeeByOrderCodeRequest request) {
            return base.Channel.getFeeByOrderCode(request);
        }
        
        public string getFeeByOrderCode(HeaderRequest HeaderRequest, ref string orderCode, out string sysTime, out string msg, out string baseFee, out string regFee, out string dealFee, out string insurance, out string totalFee, out string currencyCode, out string chargebackTime, out string chargebackWorkDay, out string shipTypeCode, out string subShipType, out string waybillCode, out string discount, out Logistics.SELRINIALogisticsReference.otherFee[] otherFee, out string originBaseFee, out string originAddons, out string stDealFee, out string stRegFee, out string feeWeight, out string customerOrderNo) {
            getFeeByOrderCodeRequest inValue = new getFeeByOrderCodeRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.orderCode = orderCode;
            getFeeByOrderCodeResponse retVal = ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).getFeeByOrderCode(inValue);
            sysTime = retVal.sysTime;
            orderCode = retVal.orderCode;
            msg = retVal.msg;
            baseFee = retVal.baseFee;
            regFee = retVal.regFee;
            dealFee = retVal.dealFee;
            insurance = retVal.insurance;
            totalFee = retVal.totalFee;
            currencyCode = retVal.currencyCode;
            chargebackTime = retVal.chargebackTime;
            chargebackWorkDay = retVal.chargebackWorkDay;
            shipTypeCode = retVal.shipTypeCode;
            subShipType = retVal.subShipType;
            waybillCode = retVal.waybillCode;
            discount = retVal.discount;
            otherFee = retVal.otherFee;
            originBaseFee = retVal.originBaseFee;
            originAddons = retVal.originAddons;
            stDealFee = retVal.stDealFee;
            stRegFee = retVal.stRegFee;
            feeWeight = retVal.feeWeight;
            customerOrderNo = retVal.customerOrderNo;
            return retVal.ask;
        }
        
        public System.Threading.Tasks.Task<getFeeByOrderCodeResponse> getFeeByOrderCodeAsync(getFeeByOrderCodeRequest request) {
            return base.Channel.getFeeByOrderCodeAsync(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        getFeeByTimeResponse Logistics.SELRINIALogisticsReference.ShipRate.getFeeByTime(getFeeByTimeRequest request) {
            return base.Channel.getFeeByTime(request);
        }
        
        public string getFeeByTime(HeaderRequest HeaderRequest, string startime, string endtime, ref string page, out string sysTime, out string msg, out string count, out Logistics.SELRINIALogisticsReference.data[] data) {
            getFeeByTimeRequest inValue = new getFeeByTimeRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.startime = startime;
            inValue.endtime = endtime;
            inValue.page = page;
            getFeeByTimeResponse retVal = ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).getFeeByTime(inValue);
            sysTime = retVal.sysTime;
            msg = retVal.msg;
            page = retVal.page;
            count = retVal.count;
            data = retVal.data;
            return retVal.ask;
        }
        
        public System.Threading.Tasks.Task<getFeeByTimeResponse> getFeeByTimeAsync(getFeeByTimeRequest request) {
            return base.Channel.getFeeByTimeAsync(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        updateOrderVolumeWeightResponse Logistics.SELRINIALogisticsReference.ShipRate.updateOrderVolumeWeight(updateOrderVolumeWeightRequest request) {
            return base.Channel.updateOrderVolumeWeight(request);
        }
        
        public int updateOrderVolumeWeight(HeaderRequest HeaderRequest, updateOrderVolumeWeight updateOrderVolumeWeight1, out string msg, out string orderCode, out string time) {
            updateOrderVolumeWeightRequest inValue = new updateOrderVolumeWeightRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.updateOrderVolumeWeight = updateOrderVolumeWeight1;
            updateOrderVolumeWeightResponse retVal = ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).updateOrderVolumeWeight(inValue);
            msg = retVal.msg;
            orderCode = retVal.orderCode;
            time = retVal.time;
            return retVal.status;
        }
        
        public System.Threading.Tasks.Task<updateOrderVolumeWeightResponse> updateOrderVolumeWeightAsync(updateOrderVolumeWeightRequest request) {
            return base.Channel.updateOrderVolumeWeightAsync(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        batchAddOrdersResponse Logistics.SELRINIALogisticsReference.ShipRate.batchAddOrders(batchAddOrdersRequest request) {
            return base.Channel.batchAddOrders(request);
        }
        
        public string batchAddOrders(HeaderRequest HeaderRequest, addOrderRequestInfoArray[] orders, out string operatingTime, out string message, out Logistics.SELRINIALogisticsReference.addOrderResponseData[] data) {
            batchAddOrdersRequest inValue = new batchAddOrdersRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.orders = orders;
            batchAddOrdersResponse retVal = ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).batchAddOrders(inValue);
            operatingTime = retVal.operatingTime;
            message = retVal.message;
            data = retVal.data;
            return retVal.ask;
        }
        
        public System.Threading.Tasks.Task<batchAddOrdersResponse> batchAddOrdersAsync(batchAddOrdersRequest request) {
            return base.Channel.batchAddOrdersAsync(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        getOrdersResponse Logistics.SELRINIALogisticsReference.ShipRate.getOrders(getOrdersRequest request) {
            return base.Channel.getOrders(request);
        }
        
        public Logistics.SELRINIALogisticsReference.orderInfoArray[] getOrders(HeaderRequest HeaderRequest, getOrdersRequestInfoArray getOrdersRequestInfo, out string ask, out string message, out string systime, out bool haveNext, out int currentPage, out int pageSize) {
            getOrdersRequest inValue = new getOrdersRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.getOrdersRequestInfo = getOrdersRequestInfo;
            getOrdersResponse retVal = ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).getOrders(inValue);
            ask = retVal.ask;
            message = retVal.message;
            systime = retVal.systime;
            haveNext = retVal.haveNext;
            currentPage = retVal.currentPage;
            pageSize = retVal.pageSize;
            return retVal.orderInfo;
        }
        
        public System.Threading.Tasks.Task<getOrdersResponse> getOrdersAsync(getOrdersRequest request) {
            return base.Channel.getOrdersAsync(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        getRateByCodeAndMonthResponse Logistics.SELRINIALogisticsReference.ShipRate.getRateByCodeAndMonth(getRateByCodeAndMonthRequest request) {
            return base.Channel.getRateByCodeAndMonth(request);
        }
        
        public string getRateByCodeAndMonth(HeaderRequest HeaderRequest, getRateByCodeAndMonthRequestInfoArray getRateByCodeAndMonthRequestInfo, out string message, out string operatingTime, out string currencyCode, out string rate, out string hk_rate, out string year, out string month) {
            getRateByCodeAndMonthRequest inValue = new getRateByCodeAndMonthRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.getRateByCodeAndMonthRequestInfo = getRateByCodeAndMonthRequestInfo;
            getRateByCodeAndMonthResponse retVal = ((Logistics.SELRINIALogisticsReference.ShipRate)(this)).getRateByCodeAndMonth(inValue);
            message = retVal.message;
            operatingTime = retVal.operatingTime;
            currencyCode = retVal.currencyCode;
            rate = retVal.rate;
            hk_rate = retVal.hk_rate;
            year = retVal.year;
            month = retVal.month;
            return retVal.ask;
        }
        
        public System.Threading.Tasks.Task<getRateByCodeAndMonthResponse> getRateByCodeAndMonthAsync(getRateByCodeAndMonthRequest request) {
            return base.Channel.getRateByCodeAndMonthAsync(request);
        }
    }
}
