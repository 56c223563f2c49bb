Public Class RibbonBindingTests

    ''' <summary>
    ''' A renamed property or a misspelt binding leaves a ribbon button without its command and
    ''' raises no compile error: every ICommand property of both view models must be bound, and every
    ''' binding must name an ICommand of the view model that is its data context.
    ''' </summary>
    <Fact>
    Public Sub EveryRibbonCommandIsBoundInItsViewModel()
        Dim folder As String = AppContext.BaseDirectory
        Dim commands = CommandProperties(Path.Combine(folder, "WinformHostsRibbonWPF.exe"))
        Dim bound As New HashSet(Of String)
        For Each attribute In XDocument.Load(Path.Combine(folder, "UserControlRibbonWPF.xaml")).Descendants().Attributes()
            If Not attribute.Value.StartsWith("{Binding") Then Continue For
            Dim name As String = Regex.Match(attribute.Value, "^\{Binding\s+(?:Path=)?(\w+)").Groups(1).Value
            Dim viewModel As String = ViewModelOf(attribute.Parent)
            Assert.True(commands(viewModel).Contains(name), $"{attribute.Value} names no ICommand of {viewModel}")
            bound.Add(viewModel & "." & name)
        Next
        For Each viewModel In commands.Keys
            For Each name In commands(viewModel)
                Assert.True(bound.Contains(viewModel & "." & name), $"{viewModel}.{name} has no control bound to it")
            Next
        Next
    End Sub

    ''' <summary>
    ''' The names of the ICommand properties of both view models, read from the built program.
    ''' </summary>
    Private Shared Function CommandProperties(programPath As String) As Dictionary(Of String, HashSet(Of String))
        Dim result As New Dictionary(Of String, HashSet(Of String))
        Using reader As New PEReader(File.OpenRead(programPath))
            Dim metadata As MetadataReader = reader.GetMetadataReader()
            For Each typeHandle In metadata.TypeDefinitions
                Dim type = metadata.GetTypeDefinition(typeHandle)
                Dim typeName As String = metadata.GetString(type.Name)
                If typeName <> "TextDataViewModel" AndAlso typeName <> "RichDataViewModel" Then Continue For
                result(typeName) = New HashSet(Of String)
                For Each propertyHandle In type.GetProperties()
                    Dim [property] = metadata.GetPropertyDefinition(propertyHandle)
                    Dim signature As BlobReader = metadata.GetBlobReader([property].Signature)
                    signature.ReadSignatureHeader()
                    signature.ReadCompressedInteger()
                    If signature.ReadSignatureTypeCode() <> SignatureTypeCode.TypeHandle Then Continue For
                    Dim returnType = signature.ReadTypeHandle()
                    If returnType.Kind = HandleKind.TypeReference AndAlso
                        metadata.GetString(metadata.GetTypeReference(CType(returnType, TypeReferenceHandle)).Name) = "ICommand" Then
                        result(typeName).Add(metadata.GetString([property].Name))
                    End If
                Next
            Next
        End Using
        Return result
    End Function

    ''' <summary>
    ''' The view model named by the nearest DataContext property element above the element; the
    ''' window gives the whole control its TextDataViewModel.
    ''' </summary>
    Private Shared Function ViewModelOf(element As XElement) As String
        For Each ancestor In element.AncestorsAndSelf()
            Dim context = ancestor.Elements().FirstOrDefault(Function(child) child.Name.LocalName.EndsWith(".DataContext"))
            If context IsNot Nothing Then Return context.Elements().First().Name.LocalName
        Next
        Return "TextDataViewModel"
    End Function

End Class
