namespace ZenreFen.ServiceReference1 {
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.firmas.example/", ConfigurationName="ServiceReference1.ConsultarSolicitudPortType")]
    public interface ConsultarSolicitudPortType {
        
        // CODEGEN: Generating message contract since the wrapper name (ConsultarSolicitudRequest) of message ConsultarSolicitudRequest does not match the default value (ConsultarSolicitud)
        [System.ServiceModel.OperationContractAttribute(Action="https://ra.firmas.example/test/WebService/soap-server_new.php#ConsultarSolicitud", ReplyAction="*")]
        ConsultarSolicitudResponse ConsultarSolicitud(ConsultarSolicitudRequest request);
    }
}
