namespace ZenreFen.ServiceReference1 {
    using System.Diagnostics;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    [DebuggerStepThroughAttribute()]
    [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(WrapperName="CertificadosRequest", WrapperNamespace="http://www.firmas.example/", IsWrapped=true)]
    public class CertificadosRequest {
        
        public CertificadosRequest() {
        }
    }
    
    [DebuggerStepThroughAttribute()]
    [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(WrapperName="CertificadosResponse", WrapperNamespace="http://www.firmas.example/", IsWrapped=true)]
    public class CertificadosResponse {
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=0)]
        public int estado;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=1)]
        public string mensaje;
        
        public CertificadosResponse() {
        }
        
        public CertificadosResponse(int estado, string mensaje) {
            this.estado = estado;
            this.mensaje = mensaje;
        }
    }
    
    [DebuggerStepThroughAttribute()]
    [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(WrapperName="CertificateVinculacionEmpresaRequest", WrapperNamespace="http://www.firmas.example/", IsWrapped=true)]
    public class CertificateVinculacionEmpresaRequest {
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=0)]
        public int tipoCert;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=1)]
        public int tipoDoc;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=2)]
        public string documento;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=3)]
        public string nombres;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=4)]
        public string apellidos;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=5)]
        public int municipio;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=6)]
        public string direccion;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=7)]
        public string email;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=8)]
        public string emailEnt;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=9)]
        public string telefono;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=10)]
        public string celular;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=11)]
        public string ocupacion;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=12)]
        public int tipoDocEnt;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=13)]
        public string documentoEnt;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=14)]
        public string razonsocial;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=15)]
        public int municipioEnt;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=16)]
        public string direccionEnt;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=17)]
        public string cargo;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=18)]
        public string unidadOrganizacional;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=19)]
        public string fechaCert;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=20)]
        public int formato;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=21)]
        public int vigenciaCert;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=22)]
        public string testigo;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=23)]
        public string foto;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=24)]
        public string pin;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=25)]
        public string pkcs10;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=26)]
        public string soporte;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=27)]
        public string verific_doc;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=28)]
        public string plantillaHuella;
        
        public CertificateVinculacionEmpresaRequest() {
        }
        
        public CertificateVinculacionEmpresaRequest(int tipoCert, int tipoDoc, string documento, string nombres, string apellidos, int municipio, string direccion, string email, string emailEnt, string telefono, string celular, string ocupacion, int tipoDocEnt, string documentoEnt, string razonsocial, int municipioEnt, string direccionEnt, string cargo, string unidadOrganizacional, string fechaCert, int formato, int vigenciaCert, string testigo, string foto, string pin, string pkcs10, string soporte, string verific_doc, string plantillaHuella) {
            this.tipoCert = tipoCert;
            this.tipoDoc = tipoDoc;
            this.documento = documento;
            this.nombres = nombres;
            this.apellidos = apellidos;
            this.municipio = municipio;
            this.direccion = direccion;
            this.email = email;
            this.emailEnt = emailEnt;
            this.telefono = telefono;
            this.celular = celular;
            this.ocupacion = ocupacion;
            this.tipoDocEnt = tipoDocEnt;
            this.documentoEnt = documentoEnt;
            this.razonsocial = razonsocial;
            this.municipioEnt = municipioEnt;
            this.direccionEnt = direccionEnt;
            this.cargo = cargo;
            this.unidadOrganizacional = unidadOrganizacional;
            this.fechaCert = fechaCert;
            this.formato = formato;
            this.vigenciaCert = vigenciaCert;
            this.testigo = testigo;
            this.foto = foto;
            this.pin = pin;
            this.pkcs10 = pkcs10;
            this.soporte = soporte;
            this.verific_doc = verific_doc;
            this.plantillaHuella = plantillaHuella;
        }
    }
    
    [DebuggerStepThroughAttribute()]
    [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
    [GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [MessageContractAttribute(WrapperName="CertificateVinculacionEmpresaResponse", WrapperNamespace="http://www.firmas.example/", IsWrapped=true)]
    public class CertificateVinculacionEmpresaResponse {
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=0)]
        public int estado;
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=1)]
        public string mensaje;
        
        public CertificateVinculacionEmpresaResponse() {
        }
        
        public CertificateVinculacionEmpresaResponse(int estado, string mensaje) {
            this.estado = estado;
            this.mensaje = mensaje;
        }
    }
    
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
    [MessageContractAttribute(WrapperName="TiempoUsoOTPRequest", WrapperNamespace="http://www.firmas.example/", IsWrapped=true)]
    public class TiempoUsoOTPRequest {
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=0)]
        public int tiempootp;
        
        public TiempoUsoOTPRequest() {
        }
        
        public TiempoUsoOTPRequest(int tiempootp) {
            this.tiempootp = tiempootp;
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
    [MessageContractAttribute(WrapperName="InvalidarOTPRequest", WrapperNamespace="http://www.firmas.example/", IsWrapped=true)]
    public class InvalidarOTPRequest {
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=0)]
        public string otp;
        
        public InvalidarOTPRequest() {
        }
        
        public InvalidarOTPRequest(string otp) {
            this.otp = otp;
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
    [MessageContractAttribute(WrapperName="LoginRequest", WrapperNamespace="http://www.firmas.example/", IsWrapped=true)]
    public class LoginRequest {
        
        [MessageBodyMemberAttribute(Namespace="http://www.firmas.example/", Order=0)]
        public string cadena;
        
        public LoginRequest() {
        }
        
        public LoginRequest(string cadena) {
            this.cadena = cadena;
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
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="DepartamentoRequest", WrapperNamespace="http://www.firmas-servicio.example/", IsWrapped=true)]
    public class DepartamentoRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://www.firmas-servicio.example/", Order=0)]
        public string cadena;
        
        public DepartamentoRequest() {
        }
        
        public DepartamentoRequest(string cadena) {
            this.cadena = cadena;
        }
    }
    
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
