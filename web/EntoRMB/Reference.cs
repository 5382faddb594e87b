namespace MyRouting.EntoRMB {
    using System;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    public class EntoRMBSoapClient : System.ServiceModel.ClientBase<EntoRMBSoap>, EntoRMBSoap {
        
        public EntoRMBSoapClient() {
        }
        
        public EntoRMBSoapClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public EntoRMBSoapClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public EntoRMBSoapClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public EntoRMBSoapClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        public double getRMB(double money) {
            return base.Channel.getRMB(money);
        }
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(ConfigurationName="EntoRMB.EntoRMBSoap")]
    public interface EntoRMBSoap {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/getRMB", ReplyAction="*")]
        double getRMB(double money);
    }
}

namespace MyRouting.RMBtoEn {
    using System;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    public class RMBtoEnSoapClient : System.ServiceModel.ClientBase<RMBtoEnSoap>, RMBtoEnSoap {
        
        public RMBtoEnSoapClient() {
        }
        
        public RMBtoEnSoapClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public RMBtoEnSoapClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public RMBtoEnSoapClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public RMBtoEnSoapClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        public double getEn(double money) {
            return base.Channel.getEn(money);
        }
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(ConfigurationName="RMBtoEn.RMBtoEnSoap")]
    public interface RMBtoEnSoap {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/getEn", ReplyAction="*")]
        double getEn(double money);
    }
}
