namespace ZenreFen.ServiceReference1 {
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.firmas.example/", ConfigurationName="ServiceReference1.DepartamentoPortType")]
    public interface DepartamentoPortType {
        
        // CODEGEN: Generating message contract since the wrapper name (DepartamentoRequest) of message DepartamentoRequest does not match the default value (Departamento)
        [System.ServiceModel.OperationContractAttribute(Action="https://ra.firmas.example/test/WebService/soap-server_new.php#Departamento", ReplyAction="*")]
        DepartamentoResponse Departamento(DepartamentoRequest request);
    }
}
