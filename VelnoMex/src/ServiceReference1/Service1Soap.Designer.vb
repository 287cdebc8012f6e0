Namespace ServiceReference1
    <System.ServiceModel.ServiceContractAttribute(Namespace:="http://velnomex.org/", ConfigurationName:="ServiceReference1.Service1Soap"), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Public Interface Service1Soap

        <System.ServiceModel.OperationContractAttribute(Action:="http://velnomex.org/HelloWorld", ReplyAction:="*"), _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)> _
        Function HelloWorld() As String
        <System.ServiceModel.OperationContractAttribute(Action:="http://velnomex.org/SoftReg", ReplyAction:="*"), _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)> _
        Function SoftReg(ByVal pwd As String, ByVal AppName As String, ByVal userName As String, ByVal sn As String, ByVal cpuid As String) As String
        <System.ServiceModel.OperationContractAttribute(Action:="http://velnomex.org/SoftUnReg", ReplyAction:="*"), _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)> _
        Function SoftUnReg(ByVal pwd As String, ByVal AppName As String, ByVal userName As String, ByVal sn As String) As String
        <System.ServiceModel.OperationContractAttribute(Action:="http://velnomex.org/SoftAddUser", ReplyAction:="*"), _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)> _
        Function SoftAddUser(ByVal pwd As String, ByVal AppName As String, ByVal userName As String, ByVal sn As String) As String
        <System.ServiceModel.OperationContractAttribute(Action:="http://velnomex.org/SoftGenUser", ReplyAction:="*"), _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)> _
        Function SoftGenUser(ByVal AppName As String) As String
        <System.ServiceModel.OperationContractAttribute(Action:="http://velnomex.org/SoftShowUser", ReplyAction:="*"), _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)> _
        Function SoftShowUser(ByVal pwd As String, ByVal cnt As Integer) As String
        <System.ServiceModel.OperationContractAttribute(Action:="http://velnomex.org/doAdmin_ChUpdateTime_BeforeOneMonth", ReplyAction:="*"), _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=True)> _
        Function doAdmin_ChUpdateTime_BeforeOneMonth(ByVal pwd As String, ByVal AppName As String, ByVal userName As String) As String
    End Interface
End Namespace
