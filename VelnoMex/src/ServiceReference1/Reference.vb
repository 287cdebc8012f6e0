Namespace ServiceReference1
    ''' <summary>
    ''' The generated WCF client of the licence service; the endpoint configuration names its address.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Partial Public Class Service1SoapClient
        Inherits System.ServiceModel.ClientBase(Of ServiceReference1.Service1Soap)
        Implements ServiceReference1.Service1Soap

        ''' <summary>
        ''' The name must match an endpoint element in the application configuration, from which
        ''' ClientBase takes the binding and address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' Every method below forwards its arguments unchanged to the same-named service operation
        ''' over the channel and returns the service's string reply; a failed call surfaces as an
        ''' exception from the channel, not as a return value.
        ''' </summary>
        Public Function HelloWorld() As String Implements ServiceReference1.Service1Soap.HelloWorld
            Return MyBase.Channel.HelloWorld()
        End Function

        ''' <summary>
        ''' The five values go out in this order; SoftUnReg and SoftAddUser take the same first four
        ''' without cpuid.
        ''' </summary>
        Public Function SoftReg(ByVal pwd As String, ByVal AppName As String, ByVal userName As String, ByVal sn As String, ByVal cpuid As String) As String Implements ServiceReference1.Service1Soap.SoftReg
            Return MyBase.Channel.SoftReg(pwd, AppName, userName, sn, cpuid)
        End Function

        Public Function SoftUnReg(ByVal pwd As String, ByVal AppName As String, ByVal userName As String, ByVal sn As String) As String Implements ServiceReference1.Service1Soap.SoftUnReg
            Return MyBase.Channel.SoftUnReg(pwd, AppName, userName, sn)
        End Function

        Public Function SoftAddUser(ByVal pwd As String, ByVal AppName As String, ByVal userName As String, ByVal sn As String) As String Implements ServiceReference1.Service1Soap.SoftAddUser
            Return MyBase.Channel.SoftAddUser(pwd, AppName, userName, sn)
        End Function

        ''' <summary>
        ''' Unlike the other calls, this takes only the application name and no pwd.
        ''' </summary>
        Public Function SoftGenUser(ByVal AppName As String) As String Implements ServiceReference1.Service1Soap.SoftGenUser
            Return MyBase.Channel.SoftGenUser(AppName)
        End Function

        ''' <summary>
        ''' cnt goes to the service unchanged as an Integer, next to pwd.
        ''' </summary>
        Public Function SoftShowUser(ByVal pwd As String, ByVal cnt As Integer) As String Implements ServiceReference1.Service1Soap.SoftShowUser
            Return MyBase.Channel.SoftShowUser(pwd, cnt)
        End Function

        ''' <summary>
        ''' Takes the same pwd, AppName and userName triple as the first three arguments of SoftReg.
        ''' </summary>
        Public Function doAdmin_ChUpdateTime_BeforeOneMonth(ByVal pwd As String, ByVal AppName As String, ByVal userName As String) As String Implements ServiceReference1.Service1Soap.doAdmin_ChUpdateTime_BeforeOneMonth
            Return MyBase.Channel.doAdmin_ChUpdateTime_BeforeOneMonth(pwd, AppName, userName)
        End Function
    End Class
End Namespace
