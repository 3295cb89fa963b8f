namespace Logistics.SELRINIALogisticsReference {
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.example.org/ShipRate/", ConfigurationName="SELRINIALogisticsReference.ShipRate")]
    public interface ShipRate {
        
        // CODEGEN: Generating message contract since the operation getCountries is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getCountries", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.getCountriesResponse getCountries(Logistics.SELRINIALogisticsReference.getCountriesRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getCountries", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.getCountriesResponse> getCountriesAsync(Logistics.SELRINIALogisticsReference.getCountriesRequest request);
        
        // CODEGEN: Generating message contract since the operation getRates is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getRates", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.getRatesResponse getRates(Logistics.SELRINIALogisticsReference.getRatesRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getRates", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.getRatesResponse> getRatesAsync(Logistics.SELRINIALogisticsReference.getRatesRequest request);
        
        // CODEGEN: Generating message contract since the wrapper name (getRatesByTypeResponse) of message getRatesByTypeResponse does not match the default value (getRatesByTypeResponse1)
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getRatesByType", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [return: System.ServiceModel.MessageParameterAttribute(Name="rates")]
        Logistics.SELRINIALogisticsReference.getRatesByTypeResponse getRatesByType(Logistics.SELRINIALogisticsReference.getRatesByTypeRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getRatesByType", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.getRatesByTypeResponse> getRatesByTypeAsync(Logistics.SELRINIALogisticsReference.getRatesByTypeRequest request);
        
        // CODEGEN: Generating message contract since the wrapper name (getRateByModeResponse) of message getRateByModeResponse does not match the default value (getRateByModeResponse1)
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getRateByMode", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.getRateByModeResponse getRateByMode(Logistics.SELRINIALogisticsReference.getRateByModeRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getRateByMode", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.getRateByModeResponse> getRateByModeAsync(Logistics.SELRINIALogisticsReference.getRateByModeRequest request);
        
        // CODEGEN: Generating message contract since the operation getShipTypes is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getShipTypes", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.getShipTypesResponse getShipTypes(Logistics.SELRINIALogisticsReference.getShipTypesRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getShipTypes", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.getShipTypesResponse> getShipTypesAsync(Logistics.SELRINIALogisticsReference.getShipTypesRequest request);
        
        // CODEGEN: Generating message contract since the operation getClassTypes is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getClassTypes", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.getClassTypesResponse getClassTypes(Logistics.SELRINIALogisticsReference.getClassTypesRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getClassTypes", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.getClassTypesResponse> getClassTypesAsync(Logistics.SELRINIALogisticsReference.getClassTypesRequest request);
        
        // CODEGEN: Generating message contract since the operation addOrder is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/addOrder", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.addOrderResponse addOrder(Logistics.SELRINIALogisticsReference.addOrderRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/addOrder", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.addOrderResponse> addOrderAsync(Logistics.SELRINIALogisticsReference.addOrderRequest request);
        
        // CODEGEN: Generating message contract since the operation searchOrder is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/searchOrder", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.searchOrderResponse searchOrder(Logistics.SELRINIALogisticsReference.searchOrderRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/searchOrder", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.searchOrderResponse> searchOrderAsync(Logistics.SELRINIALogisticsReference.searchOrderRequest request);
        
        // CODEGEN: Generating message contract since the operation updateOrder is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/updateOrder", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.updateOrderResponse updateOrder(Logistics.SELRINIALogisticsReference.updateOrderRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/updateOrder", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.updateOrderResponse> updateOrderAsync(Logistics.SELRINIALogisticsReference.updateOrderRequest request);
        
        // CODEGEN: Generating message contract since the operation updateOrderStatus is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/updateOrderStatus", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.updateOrderStatusResponse updateOrderStatus(Logistics.SELRINIALogisticsReference.updateOrderStatusRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/updateOrderStatus", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.updateOrderStatusResponse> updateOrderStatusAsync(Logistics.SELRINIALogisticsReference.updateOrderStatusRequest request);
        
        // CODEGEN: Generating message contract since the wrapper name (PROBLEMINFO) of message getProblemInfo does not match the default value (getProblemInfo)
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getProblemInfo", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.getProblemInfoResponse getProblemInfo(Logistics.SELRINIALogisticsReference.getProblemInfoRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getProblemInfo", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.getProblemInfoResponse> getProblemInfoAsync(Logistics.SELRINIALogisticsReference.getProblemInfoRequest request);
        
        // CODEGEN: Generating message contract since the wrapper name (RESULTS) of message reSetLabelResponse does not match the default value (reSetLabel)
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/reSetLabel", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.reSetLabelResponse reSetLabel(Logistics.SELRINIALogisticsReference.reSetLabelRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/reSetLabel", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.reSetLabelResponse> reSetLabelAsync(Logistics.SELRINIALogisticsReference.reSetLabelRequest request);
        
        // CODEGEN: Generating message contract since the wrapper name (getFeeByOrderCodeResponse) of message getFeeByOrderCodeResponse does not match the default value (getFeeByOrderCodeResponse1)
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getFeeByOrderCode", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.getFeeByOrderCodeResponse getFeeByOrderCode(Logistics.SELRINIALogisticsReference.getFeeByOrderCodeRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getFeeByOrderCode", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.getFeeByOrderCodeResponse> getFeeByOrderCodeAsync(Logistics.SELRINIALogisticsReference.getFeeByOrderCodeRequest request);
        
        // CODEGEN: Generating message contract since the wrapper name (getFeeByTimeResponse) of message getFeeByTimeResponse does not match the default value (getFeeByTimeResponse1)
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getFeeByTime", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.getFeeByTimeResponse getFeeByTime(Logistics.SELRINIALogisticsReference.getFeeByTimeRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getFeeByTime", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.getFeeByTimeResponse> getFeeByTimeAsync(Logistics.SELRINIALogisticsReference.getFeeByTimeRequest request);
        
        // CODEGEN: Generating message contract since the wrapper name (RESULTS) of message updateOrderVolumeWeightResponse does not match the default value (updateOrderVolumeWeight)
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/updateOrderVolumeWeight", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.updateOrderVolumeWeightResponse updateOrderVolumeWeight(Logistics.SELRINIALogisticsReference.updateOrderVolumeWeightRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/updateOrderVolumeWeight", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.updateOrderVolumeWeightResponse> updateOrderVolumeWeightAsync(Logistics.SELRINIALogisticsReference.updateOrderVolumeWeightRequest request);
        
        // CODEGEN: Generating message contract since the operation batchAddOrders is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/batchAddOrders", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.batchAddOrdersResponse batchAddOrders(Logistics.SELRINIALogisticsReference.batchAddOrdersRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/batchAddOrders", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.batchAddOrdersResponse> batchAddOrdersAsync(Logistics.SELRINIALogisticsReference.batchAddOrdersRequest request);
        
        // CODEGEN: Generating message contract since the wrapper name (RESULTS) of message getOrdersResponse does not match the default value (getOrders)
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getOrders", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.getOrdersResponse getOrders(Logistics.SELRINIALogisticsReference.getOrdersRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getOrders", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.getOrdersResponse> getOrdersAsync(Logistics.SELRINIALogisticsReference.getOrdersRequest request);
        
        // CODEGEN: Generating message contract since the operation getRateByCodeAndMonth is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getRateByCodeAndMonth", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.getRateByCodeAndMonthResponse getRateByCodeAndMonth(Logistics.SELRINIALogisticsReference.getRateByCodeAndMonthRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getRateByCodeAndMonth", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.getRateByCodeAndMonthResponse> getRateByCodeAndMonthAsync(Logistics.SELRINIALogisticsReference.getRateByCodeAndMonthRequest request);
    }
}

namespace Logistics.SELRINIALogisticsReference {
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Name="Warehouse", Namespace="http://www.example.org/ShipRate/", ConfigurationName="SELRINIALogisticsReference.Warehouse1")]
    public interface Warehouse1 {
        
        // CODEGEN: Generating message contract since the operation getWarehouse is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getWarehouse", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.getWarehouseResponse getWarehouse(Logistics.SELRINIALogisticsReference.getWarehouseRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getWarehouse", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.getWarehouseResponse> getWarehouseAsync(Logistics.SELRINIALogisticsReference.getWarehouseRequest request);
        
        // CODEGEN: Generating message contract since the operation getInventory is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getInventory", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.getInventoryResponse getInventory(Logistics.SELRINIALogisticsReference.getInventoryRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getInventory", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.getInventoryResponse> getInventoryAsync(Logistics.SELRINIALogisticsReference.getInventoryRequest request);
        
        // CODEGEN: Generating message contract since the operation getWarehouseShipType is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getWarehouseShipType", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.getWarehouseShipTypeResponse getWarehouseShipType(Logistics.SELRINIALogisticsReference.getWarehouseShipTypeRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/getWarehouseShipType", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.getWarehouseShipTypeResponse> getWarehouseShipTypeAsync(Logistics.SELRINIALogisticsReference.getWarehouseShipTypeRequest request);
        
        // CODEGEN: Generating message contract since the wrapper name (addWarehouseOrderResponse) of message addWarehouseOrderResponse does not match the default value (addWarehouseOrderResponse1)
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/addWarehouseOrder", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.addWarehouseOrderResponse addWarehouseOrder(Logistics.SELRINIALogisticsReference.addWarehouseOrderRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/addWarehouseOrder", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.addWarehouseOrderResponse> addWarehouseOrderAsync(Logistics.SELRINIALogisticsReference.addWarehouseOrderRequest request);
        
        // CODEGEN: Generating message contract since the wrapper name (PROBLEMINFO) of message trackErrorLogResponse does not match the default value (trackErrorLog)
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/trackErrorLog", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        Logistics.SELRINIALogisticsReference.trackErrorLogResponse trackErrorLog(Logistics.SELRINIALogisticsReference.trackErrorLogRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.example.org/ShipRate/trackErrorLog", ReplyAction="*")]
        System.Threading.Tasks.Task<Logistics.SELRINIALogisticsReference.trackErrorLogResponse> trackErrorLogAsync(Logistics.SELRINIALogisticsReference.trackErrorLogRequest request);
    }
}
