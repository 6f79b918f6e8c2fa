' STAND-IN: MQTTnet 3 is not served, and MQTTnet 5 has no .NET Framework build. These are the two
' types that MainWindow2 constructs, with their constructors only.

Namespace MQTTnet

    Public NotInheritable Class MqttFactory
    End Class

End Namespace

Namespace MQTTnet.Client.Options

    Public NotInheritable Class MqttClientOptionsBuilder
    End Class

End Namespace
