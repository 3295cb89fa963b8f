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
}
