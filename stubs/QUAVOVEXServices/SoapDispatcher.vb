' Stand-in for the program's servers (not the maker's service): answers SOAP 1.1 (basicHttpBinding) requests on a WCF
' contract interface of the program. The contract's own attributes give the operation and parameter names; the
' DataContractSerializer reads each parameter and writes the result, as WCF does on both ends. An operation runs the
' method of the same name on the implementation object; one that the implementation lacks answers a SOAP fault.
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Xml

Namespace Global.QUAVOVEXServices

    Public Class SoapDispatcher

        Public Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
        Private ReadOnly _operations As New Dictionary(Of String, MethodInfo)(StringComparer.Ordinal)
        Private ReadOnly _implementation As Object
        Private ReadOnly _namespace As String

        Public Sub New(contract As Type, implementation As Object)
            _implementation = implementation
            Dim sc = contract.GetCustomAttribute(Of ServiceContractAttribute)()
            _namespace = If(sc IsNot Nothing AndAlso sc.Namespace IsNot Nothing, sc.Namespace, "http://tempuri.org/")
            For Each m In contract.GetMethods()
                Dim oc = m.GetCustomAttribute(Of OperationContractAttribute)()
                If oc Is Nothing OrElse oc.AsyncPattern Then Continue For
                _operations(If(oc.Name, m.Name)) = m
            Next
        End Sub

        ''' <summary>Answers one request envelope; the status is 200, or 500 with a fault.</summary>
        Public Function Dispatch(request As XDocument, ByRef status As Integer) As String
            ' The operation is chosen by the name of the body's first element and the SOAPAction
            ' header is not read, unlike WCF, whose dispatcher chooses the operation by the
            ' message's action, which basicHttpBinding takes from the SOAPAction header.
            Dim wrapper = request.Root.Element(XName.Get("Body", SoapNs)).Elements().First()
            Dim opName = wrapper.Name.LocalName
            Dim op As MethodInfo = Nothing
            Dim impl As MethodInfo = Nothing
            If _operations.TryGetValue(opName, op) Then impl = _implementation.GetType().GetMethod(opName)
            If impl Is Nothing Then
                status = 500
                Return Fault("The operation " & opName & " is not served by this stand-in.")
            End If
            Dim pars = op.GetParameters()
            Dim args(pars.Length - 1) As Object
            For i = 0 To pars.Length - 1
                Dim t = ParamType(pars(i))
                Dim el = wrapper.Element(XName.Get(pars(i).Name, _namespace))
                If el IsNot Nothing Then
                    Using r = el.CreateReader()
                        args(i) = New DataContractSerializer(t, pars(i).Name, _namespace).ReadObject(r)
                    End Using
                ElseIf t.IsValueType Then
                    args(i) = Activator.CreateInstance(t)
                End If
            Next
            Dim result As Object
            Try
                result = impl.Invoke(_implementation, args)
            Catch ex As TargetInvocationException
                status = 500
                ' The implementation's own exception message goes back as the fault string, unlike
                ' WCF, which by default (IncludeExceptionDetailInFaults off) sends a generic
                ' internal-error message instead.
                Return Fault(ex.InnerException.Message)
            End Try
            status = 200
            Return Envelope(Sub(w)
                                w.WriteStartElement(opName & "Response", _namespace)
                                If op.ReturnType IsNot GetType(Void) Then
                                    Call New DataContractSerializer(op.ReturnType, opName & "Result", _namespace).WriteObject(w, result)
                                End If
                                For i = 0 To pars.Length - 1
                                    If pars(i).ParameterType.IsByRef Then Call New DataContractSerializer(ParamType(pars(i)), pars(i).Name, _namespace).WriteObject(w, args(i))
                                Next
                                w.WriteEndElement()
                            End Sub)
        End Function

        Private Shared Function ParamType(p As ParameterInfo) As Type
            Return If(p.ParameterType.IsByRef, p.ParameterType.GetElementType(), p.ParameterType)
        End Function

        Public Shared Function Fault(message As String) As String
            Return Envelope(Sub(w)
                                w.WriteStartElement("s", "Fault", SoapNs)
                                w.WriteElementString("faultcode", "s:Client")
                                w.WriteElementString("faultstring", message)
                                w.WriteEndElement()
                            End Sub)
        End Function

        ''' <summary>A SOAP 1.1 envelope whose body the writer fills.</summary>
        Public Shared Function Envelope(body As Action(Of XmlWriter)) As String
            Dim sb As New Text.StringBuilder()
            Using w = XmlWriter.Create(sb, New XmlWriterSettings With {.OmitXmlDeclaration = True})
                w.WriteStartElement("s", "Envelope", SoapNs)
                w.WriteStartElement("s", "Body", SoapNs)
                body(w)
                w.WriteEndElement()
                w.WriteEndElement()
            End Using
            Return sb.ToString()
        End Function

    End Class

End Namespace
