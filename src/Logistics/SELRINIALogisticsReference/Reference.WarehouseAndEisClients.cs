namespace Logistics.SELRINIALogisticsReference {
    using System;

    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="getWarehouseShipTypeResponse", WrapperNamespace="http://www.example.org/ShipRate/", IsWrapped=true)]
    public class getWarehouseShipTypeResponse {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.example.org/ShipRate/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute("shiptypes", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Logistics.SELRINIALogisticsReference.shiptype[] shiptypes;
        
        public getWarehouseShipTypeResponse() {
        }
        
        public getWarehouseShipTypeResponse(Logistics.SELRINIALogisticsReference.shiptype[] shiptypes) {
            this.shiptypes = shiptypes;
        }
    }

    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class Warehouse1Client : System.ServiceModel.ClientBase<Logistics.SELRINIALogisticsReference.Warehouse1>, Logistics.SELRINIALogisticsReference.Warehouse1 {
        
        public Warehouse1Client() {
        }
        
        public Warehouse1Client(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public Warehouse1Client(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public Warehouse1Client(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public Warehouse1Client(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Logistics.SELRINIALogisticsReference.getWarehouseResponse Logistics.SELRINIALogisticsReference.Warehouse1.getWarehouse(Logistics.SELRINIALogisticsReference.getWarehouseRequest request) {
            return base.Channel.getWarehouse(request);
        }
        
        public Logistics.SELRINIALogisticsReference.warehouse[] getWarehouse(Logistics.SELRINIALogisticsReference.HeaderRequest HeaderRequest) {
            Logistics.SELRINIALogisticsReference.getWarehouseRequest inValue = new Logistics.SELRINIALogisticsReference.getWarehouseRequest();
            inValue.HeaderRequest = HeaderRequest;
            Logistics.SELRINIALogisticsReference.getWarehouseResponse retVal = ((Logistics.SELRINIALogisticsReference.Warehouse1)(this)).getWarehouse(inValue);
            return retVal.warehouses;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.getWarehouseResponse> Logistics.SELRINIALogisticsReference.Warehouse1.getWarehouseAsync(Logistics.SELRINIALogisticsReference.getWarehouseRequest request) {
            return base.Channel.getWarehouseAsync(request);
        }
        
        public System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.getWarehouseResponse> getWarehouseAsync(Logistics.SELRINIALogisticsReference.HeaderRequest HeaderRequest) {
            Logistics.SELRINIALogisticsReference.getWarehouseRequest inValue = new Logistics.SELRINIALogisticsReference.getWarehouseRequest();
            inValue.HeaderRequest = HeaderRequest;
            return ((Logistics.SELRINIALogisticsReference.Warehouse1)(this)).getWarehouseAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Logistics.SELRINIALogisticsReference.getInventoryResponse Logistics.SELRINIALogisticsReference.Warehouse1.getInventory(Logistics.SELRINIALogisticsReference.getInventoryRequest request) {
            return base.Channel.getInventory(request);
        }
        
        public string getInventory(Logistics.SELRINIALogisticsReference.HeaderRequest HeaderRequest, Logistics.SELRINIALogisticsReference.getInventoryRequestInfoArray getInventoryRequestInfo, out string productName, out string systemSerialNumber, out float declaredValue, out string productStatus, out int quantity, out string warehouse, out float weight, out float length, out float width, out float height, out string shortDescription, out string description, out System.DateTime addTime) {
            Logistics.SELRINIALogisticsReference.getInventoryRequest inValue = new Logistics.SELRINIALogisticsReference.getInventoryRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.getInventoryRequestInfo = getInventoryRequestInfo;
            Logistics.SELRINIALogisticsReference.getInventoryResponse retVal = ((Logistics.SELRINIALogisticsReference.Warehouse1)(this)).getInventory(inValue);
            productName = retVal.productName;
            systemSerialNumber = retVal.systemSerialNumber;
            declaredValue = retVal.declaredValue;
            productStatus = retVal.productStatus;
            quantity = retVal.quantity;
            warehouse = retVal.warehouse;
            weight = retVal.weight;
            length = retVal.length;
            width = retVal.width;
            height = retVal.height;
            shortDescription = retVal.shortDescription;
            description = retVal.description;
            addTime = retVal.addTime;
            return retVal.productNumber;
        }
        
        public System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.getInventoryResponse> getInventoryAsync(Logistics.SELRINIALogisticsReference.getInventoryRequest request) {
            return base.Channel.getInventoryAsync(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Logistics.SELRINIALogisticsReference.getWarehouseShipTypeResponse Logistics.SELRINIALogisticsReference.Warehouse1.getWarehouseShipType(Logistics.SELRINIALogisticsReference.getWarehouseShipTypeRequest request) {
            return base.Channel.getWarehouseShipType(request);
        }
        
        public Logistics.SELRINIALogisticsReference.shiptype[] getWarehouseShipType(Logistics.SELRINIALogisticsReference.HeaderRequest HeaderRequest, Logistics.SELRINIALogisticsReference.getWarehouseShipTypeRequestInfoArray getWarehouseShipTypeRequestInfo) {
            Logistics.SELRINIALogisticsReference.getWarehouseShipTypeRequest inValue = new Logistics.SELRINIALogisticsReference.getWarehouseShipTypeRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.getWarehouseShipTypeRequestInfo = getWarehouseShipTypeRequestInfo;
            Logistics.SELRINIALogisticsReference.getWarehouseShipTypeResponse retVal = ((Logistics.SELRINIALogisticsReference.Warehouse1)(this)).getWarehouseShipType(inValue);
            return retVal.shiptypes;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.getWarehouseShipTypeResponse> Logistics.SELRINIALogisticsReference.Warehouse1.getWarehouseShipTypeAsync(Logistics.SELRINIALogisticsReference.getWarehouseShipTypeRequest request) {
            return base.Channel.getWarehouseShipTypeAsync(request);
        }
        
        public System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.getWarehouseShipTypeResponse> getWarehouseShipTypeAsync(Logistics.SELRINIALogisticsReference.HeaderRequest HeaderRequest, Logistics.SELRINIALogisticsReference.getWarehouseShipTypeRequestInfoArray getWarehouseShipTypeRequestInfo) {
            Logistics.SELRINIALogisticsReference.getWarehouseShipTypeRequest inValue = new Logistics.SELRINIALogisticsReference.getWarehouseShipTypeRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.getWarehouseShipTypeRequestInfo = getWarehouseShipTypeRequestInfo;
            return ((Logistics.SELRINIALogisticsReference.Warehouse1)(this)).getWarehouseShipTypeAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Logistics.SELRINIALogisticsReference.addWarehouseOrderResponse Logistics.SELRINIALogisticsReference.Warehouse1.addWarehouseOrder(Logistics.SELRINIALogisticsReference.addWarehouseOrderRequest request) {
            return base.Channel.addWarehouseOrder(request);
        }
        
        public string addWarehouseOrder(Logistics.SELRINIALogisticsReference.HeaderRequest HeaderRequest, Logistics.SELRINIALogisticsReference.addWarehouseOrderRequestInfoArray addWarehouseOrderRequestInfo, out string customerOrderNo, out string operatingTime, out string orderActionStatus, out string exceptionCode, out string notifyUrl, out string note) {
            Logistics.SELRINIALogisticsReference.addWarehouseOrderRequest inValue = new Logistics.SELRINIALogisticsReference.addWarehouseOrderRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.addWarehouseOrderRequestInfo = addWarehouseOrderRequestInfo;
            Logistics.SELRINIALogisticsReference.addWarehouseOrderResponse retVal = ((Logistics.SELRINIALogisticsReference.Warehouse1)(this)).addWarehouseOrder(inValue);
            customerOrderNo = retVal.customerOrderNo;
            operatingTime = retVal.operatingTime;
            orderActionStatus = retVal.orderActionStatus;
            exceptionCode = retVal.exceptionCode;
            notifyUrl = retVal.notifyUrl;
            note = retVal.note;
            return retVal.orderCode;
        }
        
        public System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.addWarehouseOrderResponse> addWarehouseOrderAsync(Logistics.SELRINIALogisticsReference.addWarehouseOrderRequest request) {
            return base.Channel.addWarehouseOrderAsync(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Logistics.SELRINIALogisticsReference.trackErrorLogResponse Logistics.SELRINIALogisticsReference.Warehouse1.trackErrorLog(Logistics.SELRINIALogisticsReference.trackErrorLogRequest request) {
            return base.Channel.trackErrorLog(request);
        }
        
        public string trackErrorLog(Logistics.SELRINIALogisticsReference.HeaderRequest HeaderRequest, Logistics.SELRINIALogisticsReference.trackErrorLogRequestInfoArray trackErrorLogRequestInfo, out string message, out System.DateTime time) {
            Logistics.SELRINIALogisticsReference.trackErrorLogRequest inValue = new Logistics.SELRINIALogisticsReference.trackErrorLogRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.trackErrorLogRequestInfo = trackErrorLogRequestInfo;
            Logistics.SELRINIALogisticsReference.trackErrorLogResponse retVal = ((Logistics.SELRINIALogisticsReference.Warehouse1)(this)).trackErrorLog(inValue);
            message = retVal.message;
            time = retVal.time;
            return retVal.ask;
        }
        
        public System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.trackErrorLogResponse> trackErrorLogAsync(Logistics.SELRINIALogisticsReference.trackErrorLogRequest request) {
            return base.Channel.trackErrorLogAsync(request);
        }
    }

    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class EISClient : System.ServiceModel.ClientBase<Logistics.SELRINIALogisticsReference.EIS>, Logistics.SELRINIALogisticsReference.EIS {

        public EISClient() {
        }

        public EISClient(string endpointConfigurationName) :
                base(endpointConfigurationName) {
        }

        public EISClient(string endpointConfigurationName, string remoteAddress) :
                base(endpointConfigurationName, remoteAddress) {
        }

        public EISClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) :
                base(endpointConfigurationName, remoteAddress) {
        }

        public EISClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) :
                base(binding, remoteAddress) {
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        Logistics.SELRINIALogisticsReference.addEISOrderResponse Logistics.SELRINIALogisticsReference.EIS.addEISOrder(Logistics.SELRINIALogisticsReference.addEISOrderRequest request) {
            return base.Channel.addEISOrder(request);
        }

        public string addEISOrder(Logistics.SELRINIALogisticsReference.HeaderRequest HeaderRequest, Logistics.SELRINIALogisticsReference.addEISOrderInfo addEISOrderInfo, out string trackingNumber, out string refCode, out string message, out string labelString, out System.DateTime time) {
            Logistics.SELRINIALogisticsReference.addEISOrderRequest inValue = new Logistics.SELRINIALogisticsReference.addEISOrderRequest();
            inValue.HeaderRequest = HeaderRequest;
            inValue.addEISOrderInfo = addEISOrderInfo;
            Logistics.SELRINIALogisticsReference.addEISOrderResponse retVal = ((Logistics.SELRINIALogisticsReference.EIS)(this)).addEISOrder(inValue);
            trackingNumber = retVal.trackingNumber;
            refCode = retVal.refCode;
            message = retVal.message;
            labelString = retVal.labelString;
            time = retVal.time;
            return retVal.ask;
        }

        public System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.addEISOrderResponse> addEISOrderAsync(Logistics.SELRINIALogisticsReference.addEISOrderRequest request) {
            return base.Channel.addEISOrderAsync(request);
        }
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.example.org/ShipRate/", ConfigurationName="SELRINIALogisticsReference.EIS")]
    public interface EIS
    {
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/addEISOrder", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.addEISOrderResponse addEISOrder(Logistics.SELRINIALogisticsReference.addEISOrderRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/addEISOrder", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.addEISOrderResponse> addEISOrderAsync(Logistics.SELRINIALogisticsReference.addEISOrderRequest request);
    }
}
