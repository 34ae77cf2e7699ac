namespace ZenreFen.ServiceReference1 {
    using System.Diagnostics;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    [DebuggerStepThroughAttribute()]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class CertificateVinculacionEmpresaPortTypeClient : System.ServiceModel.ClientBase<ZenreFen.ServiceReference1.CertificateVinculacionEmpresaPortType>, ZenreFen.ServiceReference1.CertificateVinculacionEmpresaPortType {
        public CertificateVinculacionEmpresaPortTypeClient() {
        }
        
        public CertificateVinculacionEmpresaPortTypeClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public CertificateVinculacionEmpresaPortTypeClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public CertificateVinculacionEmpresaPortTypeClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public CertificateVinculacionEmpresaPortTypeClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        ZenreFen.ServiceReference1.CertificateVinculacionEmpresaResponse ZenreFen.ServiceReference1.CertificateVinculacionEmpresaPortType.CertificateVinculacionEmpresa(ZenreFen.ServiceReference1.CertificateVinculacionEmpresaRequest request) {
            return base.Channel.CertificateVinculacionEmpresa(request);
        }
        
        public int CertificateVinculacionEmpresa(int tipoCert, int tipoDoc, string documento, string nombres, string apellidos, int municipio, string direccion, string email, string emailEnt, string telefono, string celular, string ocupacion, int tipoDocEnt, string documentoEnt, string razonsocial, int municipioEnt, string direccionEnt, string cargo, string unidadOrganizacional, string fechaCert, int formato, int vigenciaCert, string testigo, string foto, string pin, string pkcs10, string soporte, string verific_doc, string plantillaHuella, out string mensaje) {
            ZenreFen.ServiceReference1.CertificateVinculacionEmpresaRequest inValue = new ZenreFen.ServiceReference1.CertificateVinculacionEmpresaRequest();
            inValue.tipoCert = tipoCert;
            inValue.tipoDoc = tipoDoc;
            inValue.documento = documento;
            inValue.nombres = nombres;
            inValue.apellidos = apellidos;
            inValue.municipio = municipio;
            inValue.direccion = direccion;
            inValue.email = email;
            inValue.emailEnt = emailEnt;
            inValue.telefono = telefono;
            inValue.celular = celular;
            inValue.ocupacion = ocupacion;
            inValue.tipoDocEnt = tipoDocEnt;
            inValue.documentoEnt = documentoEnt;
            inValue.razonsocial = razonsocial;
            inValue.municipioEnt = municipioEnt;
            inValue.direccionEnt = direccionEnt;
            inValue.cargo = cargo;
            inValue.unidadOrganizacional = unidadOrganizacional;
            inValue.fechaCert = fechaCert;
            inValue.formato = formato;
            inValue.vigenciaCert = vigenciaCert;
            inValue.testigo = testigo;
            inValue.foto = foto;
            inValue.pin = pin;
            inValue.pkcs10 = pkcs10;
            inValue.soporte = soporte;
            inValue.verific_doc = verific_doc;
            inValue.plantillaHuella = plantillaHuella;
            ZenreFen.ServiceReference1.CertificateVinculacionEmpresaResponse retVal = ((ZenreFen.ServiceReference1.CertificateVinculacionEmpresaPortType)(this)).CertificateVinculacionEmpresa(inValue);
            mensaje = retVal.mensaje;
            return retVal.estado;
        }
    }
    [DebuggerStepThroughAttribute()]
    [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(WrapperName="FirmarRequest", WrapperNamespace="http://www.andesscd.com.co/", IsWrapped=true)]
    public class FirmarRequest {
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=0)]
        public int tipoDoc;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=1)]
        public string documento;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=2)]
        public string pin;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=3)]
        public string archivo;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=4)]
        public string firmaVisible;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=5)]
        public string firmarEstampa;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=6)]
        public string loginTSA;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=7)]
        public string passswordTSA;
        
        public FirmarRequest() {
        }
        
        public FirmarRequest(int tipoDoc, string documento, string pin, string archivo, string firmaVisible, string firmarEstampa, string loginTSA, string passswordTSA) {
            this.tipoDoc = tipoDoc;
            this.documento = documento;
            this.pin = pin;
            this.archivo = archivo;
            this.firmaVisible = firmaVisible;
            this.firmarEstampa = firmarEstampa;
            this.loginTSA = loginTSA;
            this.passswordTSA = passswordTSA;
        }
    }
    
    [DebuggerStepThroughAttribute()]
    [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(WrapperName="FirmarResponse", WrapperNamespace="http://www.andesscd.com.co/", IsWrapped=true)]
    public class FirmarResponse {
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=0)]
        public int estado;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=1)]
        public string mensaje;
        
        public FirmarResponse() {
        }
        
        public FirmarResponse(int estado, string mensaje) {
            this.estado = estado;
            this.mensaje = mensaje;
        }
    }
    
    [DebuggerStepThroughAttribute()]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class FirmarPortTypeClient : System.ServiceModel.ClientBase<ZenreFen.ServiceReference1.FirmarPortType>, ZenreFen.ServiceReference1.FirmarPortType {
        public FirmarPortTypeClient() {
        }
        
        public FirmarPortTypeClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public FirmarPortTypeClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public FirmarPortTypeClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public FirmarPortTypeClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        ZenreFen.ServiceReference1.FirmarResponse ZenreFen.ServiceReference1.FirmarPortType.Firmar(ZenreFen.ServiceReference1.FirmarRequest request) {
            return base.Channel.Firmar(request);
        }
        
        public int Firmar(int tipoDoc, string documento, string pin, string archivo, string firmaVisible, string firmarEstampa, string loginTSA, string passswordTSA, out string mensaje) {
            ZenreFen.ServiceReference1.FirmarRequest inValue = new ZenreFen.ServiceReference1.FirmarRequest();
            inValue.tipoDoc = tipoDoc;
            inValue.documento = documento;
            inValue.pin = pin;
            inValue.archivo = archivo;
            inValue.firmaVisible = firmaVisible;
            inValue.firmarEstampa = firmarEstampa;
            inValue.loginTSA = loginTSA;
            inValue.passswordTSA = passswordTSA;
            ZenreFen.ServiceReference1.FirmarResponse retVal = ((ZenreFen.ServiceReference1.FirmarPortType)(this)).Firmar(inValue);
            mensaje = retVal.mensaje;
            return retVal.estado;
        }
    }
    [DebuggerStepThroughAttribute()]
    [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(WrapperName="VerificarFirmaRequest", WrapperNamespace="http://www.andesscd.com.co/", IsWrapped=true)]
    public class VerificarFirmaRequest {
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=0)]
        public string archivo;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=1)]
        public string tipoArchivo;
        
        public VerificarFirmaRequest() {
        }
        
        public VerificarFirmaRequest(string archivo, string tipoArchivo) {
            this.archivo = archivo;
            this.tipoArchivo = tipoArchivo;
        }
    }
    
    [DebuggerStepThroughAttribute()]
    [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(WrapperName="VerificarFirmaResponse", WrapperNamespace="http://www.andesscd.com.co/", IsWrapped=true)]
    public class VerificarFirmaResponse {
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=0)]
        public int estado;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=1)]
        public string mensaje;
        
        public VerificarFirmaResponse() {
        }
        
        public VerificarFirmaResponse(int estado, string mensaje) {
            this.estado = estado;
            this.mensaje = mensaje;
        }
    }
    
    [DebuggerStepThroughAttribute()]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class VerificarFirmaPortTypeClient : System.ServiceModel.ClientBase<ZenreFen.ServiceReference1.VerificarFirmaPortType>, ZenreFen.ServiceReference1.VerificarFirmaPortType {
        public VerificarFirmaPortTypeClient() {
        }
        
        public VerificarFirmaPortTypeClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public VerificarFirmaPortTypeClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public VerificarFirmaPortTypeClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public VerificarFirmaPortTypeClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        ZenreFen.ServiceReference1.VerificarFirmaResponse ZenreFen.ServiceReference1.VerificarFirmaPortType.VerificarFirma(ZenreFen.ServiceReference1.VerificarFirmaRequest request) {
            return base.Channel.VerificarFirma(request);
        }
        
        public int VerificarFirma(string archivo, string tipoArchivo, out string mensaje) {
            ZenreFen.ServiceReference1.VerificarFirmaRequest inValue = new ZenreFen.ServiceReference1.VerificarFirmaRequest();
            inValue.archivo = archivo;
            inValue.tipoArchivo = tipoArchivo;
            ZenreFen.ServiceReference1.VerificarFirmaResponse retVal = ((ZenreFen.ServiceReference1.VerificarFirmaPortType)(this)).VerificarFirma(inValue);
            mensaje = retVal.mensaje;
            return retVal.estado;
        }
    }
    [DebuggerStepThroughAttribute()]
    [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(WrapperName="ConsultarSolicitudRequest", WrapperNamespace="http://www.andesscd.com.co/", IsWrapped=true)]
    public class ConsultarSolicitudRequest {
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=0)]
        public int rasolicitud;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=1)]
        public int tipoDoc;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=2)]
        public string documento;
        
        public ConsultarSolicitudRequest() {
        }
        
        public ConsultarSolicitudRequest(int rasolicitud, int tipoDoc, string documento) {
            this.rasolicitud = rasolicitud;
            this.tipoDoc = tipoDoc;
            this.documento = documento;
        }
    }
    
    [DebuggerStepThroughAttribute()]
    [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(WrapperName="ConsultarSolicitudResponse", WrapperNamespace="http://www.andesscd.com.co/", IsWrapped=true)]
    public class ConsultarSolicitudResponse {
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=0)]
        public int estado;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=1)]
        public string mensaje;
        
        public ConsultarSolicitudResponse() {
        }
        
        public ConsultarSolicitudResponse(int estado, string mensaje) {
            this.estado = estado;
            this.mensaje = mensaje;
        }
    }
    
    [DebuggerStepThroughAttribute()]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class ConsultarSolicitudPortTypeClient : System.ServiceModel.ClientBase<ZenreFen.ServiceReference1.ConsultarSolicitudPortType>, ZenreFen.ServiceReference1.ConsultarSolicitudPortType {
        public ConsultarSolicitudPortTypeClient() {
        }
        
        public ConsultarSolicitudPortTypeClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public ConsultarSolicitudPortTypeClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public ConsultarSolicitudPortTypeClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public ConsultarSolicitudPortTypeClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        ZenreFen.ServiceReference1.ConsultarSolicitudResponse ZenreFen.ServiceReference1.ConsultarSolicitudPortType.ConsultarSolicitud(ZenreFen.ServiceReference1.ConsultarSolicitudRequest request) {
            return base.Channel.ConsultarSolicitud(request);
        }
        
        public int ConsultarSolicitud(int rasolicitud, int tipoDoc, string documento, out string mensaje) {
            ZenreFen.ServiceReference1.ConsultarSolicitudRequest inValue = new ZenreFen.ServiceReference1.ConsultarSolicitudRequest();
            inValue.rasolicitud = rasolicitud;
            inValue.tipoDoc = tipoDoc;
            inValue.documento = documento;
            ZenreFen.ServiceReference1.ConsultarSolicitudResponse retVal = ((ZenreFen.ServiceReference1.ConsultarSolicitudPortType)(this)).ConsultarSolicitud(inValue);
            mensaje = retVal.mensaje;
            return retVal.estado;
        }
    }
    [DebuggerStepThroughAttribute()]
    [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(WrapperName="FirmarOTPRequest", WrapperNamespace="http://www.andesscd.com.co/", IsWrapped=true)]
    public class FirmarOTPRequest {
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=0)]
        public int tipoDoc;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=1)]
        public string documento;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=2)]
        public string pin;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=3)]
        public int otp;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=4)]
        public string archivo;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=5)]
        public string firmaVisible;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=6)]
        public string firmarEstampa;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=7)]
        public string loginTSA;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=8)]
        public string passswordTSA;
        
        public FirmarOTPRequest() {
        }
        
        public FirmarOTPRequest(int tipoDoc, string documento, string pin, int otp, string archivo, string firmaVisible, string firmarEstampa, string loginTSA, string passswordTSA) {
            this.tipoDoc = tipoDoc;
            this.documento = documento;
            this.pin = pin;
            this.otp = otp;
            this.archivo = archivo;
            this.firmaVisible = firmaVisible;
            this.firmarEstampa = firmarEstampa;
            this.loginTSA = loginTSA;
            this.passswordTSA = passswordTSA;
        }
    }
    
    [DebuggerStepThroughAttribute()]
    [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(WrapperName="FirmarOTPResponse", WrapperNamespace="http://www.andesscd.com.co/", IsWrapped=true)]
    public class FirmarOTPResponse {
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=0)]
        public int estado;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=1)]
        public string mensaje;
        
        public FirmarOTPResponse() {
        }
        
        public FirmarOTPResponse(int estado, string mensaje) {
            this.estado = estado;
            this.mensaje = mensaje;
        }
    }
    
    [DebuggerStepThroughAttribute()]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class FirmarOTPPortTypeClient : System.ServiceModel.ClientBase<ZenreFen.ServiceReference1.FirmarOTPPortType>, ZenreFen.ServiceReference1.FirmarOTPPortType {
        public FirmarOTPPortTypeClient() {
        }
        
        public FirmarOTPPortTypeClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public FirmarOTPPortTypeClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public FirmarOTPPortTypeClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public FirmarOTPPortTypeClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        ZenreFen.ServiceReference1.FirmarOTPResponse ZenreFen.ServiceReference1.FirmarOTPPortType.FirmarOTP(ZenreFen.ServiceReference1.FirmarOTPRequest request) {
            return base.Channel.FirmarOTP(request);
        }
        
        public int FirmarOTP(int tipoDoc, string documento, string pin, int otp, string archivo, string firmaVisible, string firmarEstampa, string loginTSA, string passswordTSA, out string mensaje) {
            ZenreFen.ServiceReference1.FirmarOTPRequest inValue = new ZenreFen.ServiceReference1.FirmarOTPRequest();
            inValue.tipoDoc = tipoDoc;
            inValue.documento = documento;
            inValue.pin = pin;
            inValue.otp = otp;
            inValue.archivo = archivo;
            inValue.firmaVisible = firmaVisible;
            inValue.firmarEstampa = firmarEstampa;
            inValue.loginTSA = loginTSA;
            inValue.passswordTSA = passswordTSA;
            ZenreFen.ServiceReference1.FirmarOTPResponse retVal = ((ZenreFen.ServiceReference1.FirmarOTPPortType)(this)).FirmarOTP(inValue);
            mensaje = retVal.mensaje;
            return retVal.estado;
        }
    }
    [DebuggerStepThroughAttribute()]
    [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(WrapperName="TiempoUsoOTPResponse", WrapperNamespace="http://www.andesscd.com.co/", IsWrapped=true)]
    public class TiempoUsoOTPResponse {
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=0)]
        public int estado;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=1)]
        public string mensaje;
        
        public TiempoUsoOTPResponse() {
        }
        
        public TiempoUsoOTPResponse(int estado, string mensaje) {
            this.estado = estado;
            this.mensaje = mensaje;
        }
    }
    
    [DebuggerStepThroughAttribute()]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class TiempoUsoOTPPortTypeClient : System.ServiceModel.ClientBase<ZenreFen.ServiceReference1.TiempoUsoOTPPortType>, ZenreFen.ServiceReference1.TiempoUsoOTPPortType {
        public TiempoUsoOTPPortTypeClient() {
        }
        
        public TiempoUsoOTPPortTypeClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public TiempoUsoOTPPortTypeClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public TiempoUsoOTPPortTypeClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public TiempoUsoOTPPortTypeClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        ZenreFen.ServiceReference1.TiempoUsoOTPResponse ZenreFen.ServiceReference1.TiempoUsoOTPPortType.TiempoUsoOTP(ZenreFen.ServiceReference1.TiempoUsoOTPRequest request) {
            return base.Channel.TiempoUsoOTP(request);
        }
        
        public int TiempoUsoOTP(int tiempootp, out string mensaje) {
            ZenreFen.ServiceReference1.TiempoUsoOTPRequest inValue = new ZenreFen.ServiceReference1.TiempoUsoOTPRequest();
            inValue.tiempootp = tiempootp;
            ZenreFen.ServiceReference1.TiempoUsoOTPResponse retVal = ((ZenreFen.ServiceReference1.TiempoUsoOTPPortType)(this)).TiempoUsoOTP(inValue);
            mensaje = retVal.mensaje;
            return retVal.estado;
        }
    }
    [DebuggerStepThroughAttribute()]
    [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(WrapperName="InvalidarOTPResponse", WrapperNamespace="http://www.andesscd.com.co/", IsWrapped=true)]
    public class InvalidarOTPResponse {
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=0)]
        public int estado;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=1)]
        public string mensaje;
        
        public InvalidarOTPResponse() {
        }
        
        public InvalidarOTPResponse(int estado, string mensaje) {
            this.estado = estado;
            this.mensaje = mensaje;
        }
    }
    
    [DebuggerStepThroughAttribute()]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class InvalidarOTPPortTypeClient : System.ServiceModel.ClientBase<ZenreFen.ServiceReference1.InvalidarOTPPortType>, ZenreFen.ServiceReference1.InvalidarOTPPortType {
        public InvalidarOTPPortTypeClient() {
        }
        
        public InvalidarOTPPortTypeClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public InvalidarOTPPortTypeClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public InvalidarOTPPortTypeClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public InvalidarOTPPortTypeClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        ZenreFen.ServiceReference1.InvalidarOTPResponse ZenreFen.ServiceReference1.InvalidarOTPPortType.InvalidarOTP(ZenreFen.ServiceReference1.InvalidarOTPRequest request) {
            return base.Channel.InvalidarOTP(request);
        }
        
        public int InvalidarOTP(string otp, out string mensaje) {
            ZenreFen.ServiceReference1.InvalidarOTPRequest inValue = new ZenreFen.ServiceReference1.InvalidarOTPRequest();
            inValue.otp = otp;
            ZenreFen.ServiceReference1.InvalidarOTPResponse retVal = ((ZenreFen.ServiceReference1.InvalidarOTPPortType)(this)).InvalidarOTP(inValue);
            mensaje = retVal.mensaje;
            return retVal.estado;
        }
    }
    [DebuggerStepThroughAttribute()]
    [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(WrapperName="LoginResponse", WrapperNamespace="http://www.andesscd.com.co/", IsWrapped=true)]
    public class LoginResponse {
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=0)]
        public int estado;
        
        [MessageBodyMemberAttribute(Namespace="http://www.andesscd.com.co/", Order=1)]
        public string mensaje;
        
        public LoginResponse() {
        }
        
        public LoginResponse(int estado, string mensaje) {
            this.estado = estado;
            this.mensaje = mensaje;
        }
    }
    
    [DebuggerStepThroughAttribute()]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class LoginPortTypeClient : System.ServiceModel.ClientBase<ZenreFen.ServiceReference1.LoginPortType>, ZenreFen.ServiceReference1.LoginPortType {
        public LoginPortTypeClient() {
        }
        
        public LoginPortTypeClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public LoginPortTypeClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public LoginPortTypeClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public LoginPortTypeClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        ZenreFen.ServiceReference1.LoginResponse ZenreFen.ServiceReference1.LoginPortType.Login(ZenreFen.ServiceReference1.LoginRequest request) {
            return base.Channel.Login(request);
        }
        
        public int Login(string cadena, out string mensaje) {
            ZenreFen.ServiceReference1.LoginRequest inValue = new ZenreFen.ServiceReference1.LoginRequest();
            inValue.cadena = cadena;
            ZenreFen.ServiceReference1.LoginResponse retVal = ((ZenreFen.ServiceReference1.LoginPortType)(this)).Login(inValue);
            mensaje = retVal.mensaje;
            return retVal.estado;
        }
    }
}
