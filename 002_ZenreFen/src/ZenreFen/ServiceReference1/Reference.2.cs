namespace ZenreFen.ServiceReference1 {
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="DepartamentoResponse", WrapperNamespace="http://www.firmas-servicio.example/", IsWrapped=true)]
    public class DepartamentoResponse {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.firmas-servicio.example/", Order=0)]
        public int estado;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.firmas-servicio.example/", Order=1)]
        public string mensaje;
        
        public DepartamentoResponse() {
        }
        
        public DepartamentoResponse(int estado, string mensaje) {
            this.estado = estado;
            this.mensaje = mensaje;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class DepartamentoPortTypeClient : System.ServiceModel.ClientBase<ZenreFen.ServiceReference1.DepartamentoPortType>, ZenreFen.ServiceReference1.DepartamentoPortType {
        
        public DepartamentoPortTypeClient() {
        }
        
        public DepartamentoPortTypeClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public DepartamentoPortTypeClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public DepartamentoPortTypeClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public DepartamentoPortTypeClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        ZenreFen.ServiceReference1.DepartamentoResponse ZenreFen.ServiceReference1.DepartamentoPortType.Departamento(ZenreFen.ServiceReference1.DepartamentoRequest request) {
            return base.Channel.Departamento(request);
        }
        
        public int Departamento(string cadena, out string mensaje) {
            ZenreFen.ServiceReference1.DepartamentoRequest inValue = new ZenreFen.ServiceReference1.DepartamentoRequest();
            inValue.cadena = cadena;
            ZenreFen.ServiceReference1.DepartamentoResponse retVal = ((ZenreFen.ServiceReference1.DepartamentoPortType)(this)).Departamento(inValue);
            mensaje = retVal.mensaje;
            return retVal.estado;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="MunicipioRequest", WrapperNamespace="http://www.firmas-servicio.example/", IsWrapped=true)]
    public class MunicipioRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.firmas-servicio.example/", Order=0)]
        public int id_departamento;
        
        public MunicipioRequest() {
        }
        
        public MunicipioRequest(int id_departamento) {
            this.id_departamento = id_departamento;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="MunicipioResponse", WrapperNamespace="http://www.firmas-servicio.example/", IsWrapped=true)]
    public class MunicipioResponse {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.firmas-servicio.example/", Order=0)]
        public int estado;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.firmas-servicio.example/", Order=1)]
        public string mensaje;
        
        public MunicipioResponse() {
        }
        
        public MunicipioResponse(int estado, string mensaje) {
            this.estado = estado;
            this.mensaje = mensaje;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class MunicipioPortTypeClient : System.ServiceModel.ClientBase<ZenreFen.ServiceReference1.MunicipioPortType>, ZenreFen.ServiceReference1.MunicipioPortType {
        
        public MunicipioPortTypeClient() {
        }
        
        public MunicipioPortTypeClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public MunicipioPortTypeClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public MunicipioPortTypeClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public MunicipioPortTypeClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        ZenreFen.ServiceReference1.MunicipioResponse ZenreFen.ServiceReference1.MunicipioPortType.Municipio(ZenreFen.ServiceReference1.MunicipioRequest request) {
            return base.Channel.Municipio(request);
        }
        
        public int Municipio(int id_departamento, out string mensaje) {
            ZenreFen.ServiceReference1.MunicipioRequest inValue = new ZenreFen.ServiceReference1.MunicipioRequest();
            inValue.id_departamento = id_departamento;
            ZenreFen.ServiceReference1.MunicipioResponse retVal = ((ZenreFen.ServiceReference1.MunicipioPortType)(this)).Municipio(inValue);
            mensaje = retVal.mensaje;
            return retVal.estado;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="ConsultarCertRequest", WrapperNamespace="http://www.firmas-servicio.example/", IsWrapped=true)]
    public class ConsultarCertRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.firmas-servicio.example/", Order=0)]
        public int tipoDoc;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.firmas-servicio.example/", Order=1)]
        public string documento;
        
        public ConsultarCertRequest() {
        }
        
        public ConsultarCertRequest(int tipoDoc, string documento) {
            this.tipoDoc = tipoDoc;
            this.documento = documento;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="ConsultarCertResponse", WrapperNamespace="http://www.firmas-servicio.example/", IsWrapped=true)]
    public class ConsultarCertResponse {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.firmas-servicio.example/", Order=0)]
        public int estado;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.firmas-servicio.example/", Order=1)]
        public string mensaje;
        
        public ConsultarCertResponse() {
        }
        
        public ConsultarCertResponse(int estado, string mensaje) {
            this.estado = estado;
            this.mensaje = mensaje;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class ConsultarCertPortTypeClient : System.ServiceModel.ClientBase<ZenreFen.ServiceReference1.ConsultarCertPortType>, ZenreFen.ServiceReference1.ConsultarCertPortType {
        
        public ConsultarCertPortTypeClient() {
        }
        
        public ConsultarCertPortTypeClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public ConsultarCertPortTypeClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public ConsultarCertPortTypeClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public ConsultarCertPortTypeClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        ZenreFen.ServiceReference1.ConsultarCertResponse ZenreFen.ServiceReference1.ConsultarCertPortType.ConsultarCert(ZenreFen.ServiceReference1.ConsultarCertRequest request) {
            return base.Channel.ConsultarCert(request);
        }
        
        public int ConsultarCert(int tipoDoc, string documento, out string mensaje) {
            ZenreFen.ServiceReference1.ConsultarCertRequest inValue = new ZenreFen.ServiceReference1.ConsultarCertRequest();
            inValue.tipoDoc = tipoDoc;
            inValue.documento = documento;
            ZenreFen.ServiceReference1.ConsultarCertResponse retVal = ((ZenreFen.ServiceReference1.ConsultarCertPortType)(this)).ConsultarCert(inValue);
            mensaje = retVal.mensaje;
            return retVal.estado;
        }
    }
}
