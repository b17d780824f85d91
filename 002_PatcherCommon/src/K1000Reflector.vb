Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Reflection

Public Module K1000Reflector

#Region " Public Methods "

    ''' <summary>
    ''' Returns the value of K1000_PRODUCT_VERSION using a temporary AppDomain so
    ''' the temporary assembly is closed and discarded by the calling assembly. Notice
    ''' the calls to BeginUsingTempAppDomain and EndUsingTempAppDomain in the code.
    ''' You have to flag this entry point differently so .NET can think more cleverly.
    ''' </summary>
    ''' <param name="exeName"></param>
    ''' <returns>the K1000 Version as a string</returns>
    ''' <remarks></remarks>
    <LoaderOptimization(LoaderOptimization.MultiDomainHost)>
    Public Function GetK1000VersionUsingTempAppDomain(exeName As String) As String

        ' Stays empty if anything fails before the value is read back; failures are logged, never
        ' thrown.
        Dim version As String = ""

        Try
            ' Make a helper AppDomain
            Dim tempDomain As AppDomain = AppDomain.CreateDomain("TemporaryAppDomain")

            ' The Finally unloads the domain even when the callback throws, because assemblies
            ' loaded into a domain are released only when that whole domain is unloaded.
            Try
                ' Set default value
                tempDomain.SetData("K1000Version", "unknown")
                ' The callback takes no parameters and runs in the other domain, so input and
                ' output pass through the domain's data store.
                tempDomain.SetData("K1000ExeName", exeName)
                ' The other domain has no entry assembly to name an application data folder, so it
                ' logs to this domain's file.
                tempDomain.SetData(LOG_FILE_DATA_NAME, GetLogFilePath())

                ' This call creates the assembly in the temp (helper) AppDomain
                ' calls the callback, and grabs the value.
                tempDomain.DoCallBack(AddressOf GetK1000VersionUsingTempAppDomainCallback)
                ' The callback always overwrites the "unknown" default with its own result, which
                ' is empty when it failed.
                version = tempDomain.GetData("K1000Version").ToString()
            Finally
                ' This last call is to flag our temporary AppDomain ready to be unloaded.
                ' As soon as possible, the CLR will unload this AppDomain and release ALL
                ' the resources in use by that second AppDomain: following code and loaded assemblies.
                AppDomain.Unload(tempDomain)
            End Try
        Catch ex As Exception

            LogInFile(0, $"Exception in GetK1000VersionUsingTempAppDomain: {ex.ToString()}")
        End Try

        Return version
    End Function

    ''' <summary>
    ''' Gets the value of K1000_PRODUCT_VERSION using the value stored in the tempDomain's
    ''' AppDomain data store.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetK1000VersionUsingTempAppDomainCallback()
        ' This runs inside the temporary domain. Its only output is the K1000Version entry it sets
        ' at the end.
        Dim version As String = ""
        Dim thisDomain As AppDomain = AppDomain.CurrentDomain

        Try
            ' Hook on event resolver for assemblies with dependencies to other assemblies
            AddHandler thisDomain.ReflectionOnlyAssemblyResolve, AddressOf MyReflectionOnlyLoadHandler

            ' This is where the target assembly is really loaded in the new AppDomain and inspected by .NET.
            Dim targetAssembly As Assembly = Assembly.ReflectionOnlyLoadFrom(Convert.ToString(thisDomain.GetData("K1000ExeName")))

            ' This is how we get the value of the constant, but we must use enumerable, I guess not to abort the
            ' process when a class or object is too complex for some reasons.
            Dim types As IEnumerable(Of Type)

            Try
                ' This is the simplest way to go
                types = targetAssembly.GetTypes()
            Catch ex As ReflectionTypeLoadException
                ' A failure may happen for complex objects (like a mix of CAB, VSTO and tons of dependencies)
                ' Get the types we can inspect and go on
                types = ex.Types
            End Try

            ' Extract the single class we are interested in and dump the static constant's value.
            Dim targetItems As New List(Of Type)()

            For Each candidateType In types
                ' When the load fails partway, ReflectionTypeLoadException.Types holds Nothing for
                ' each type that could not load, so those entries are skipped.
                If candidateType IsNot Nothing Then
                    ' Only the first type found in this namespace is used.
                    If candidateType.Namespace = "Welnemex1000.DALNELIO.Common.Defs.VB" Then
                        targetItems.Add(candidateType)
                        Exit For
                    End If
                End If
            Next candidateType

            ' If no type matched, targetItems(0) throws, and the catch leaves version empty.
            version = GetFieldValueAsStringForFieldName(targetItems(0), "K1000_PRODUCT_VERSION")
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
            LogInFile(0, $"Exception in GetK1000VersionUsingTempAppDomainCallback: {ex.ToString()}")
        End Try

        thisDomain.SetData("K1000Version", version)
    End Sub

    ''' <summary>
    ''' Gets the value at type for the fieldName as a string and NOT an object.
    ''' </summary>
    ''' <param name="type"></param>
    ''' <param name="fieldName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFieldValueAsStringForFieldName(type As Type, fieldName As String) As String
        For Each fieldInfo As FieldInfo In type.GetFields()
            If fieldInfo.Name = fieldName Then
                ' GetFields lists public fields only, matched here by exact, case-sensitive name. A
                ' Const is read from metadata, which also works on a type loaded ReflectionOnly;
                ' passing Nothing as the target reads a Shared field.
                If fieldInfo.IsLiteral Then Return fieldInfo.GetRawConstantValue().ToString()
                Return fieldInfo.GetValue(Nothing).ToString()
            End If
        Next fieldInfo

        Return ""
    End Function


    ''' <summary>
    ''' Returning Nothing resolves no dependency, so types that need one end up in the
    ''' ReflectionTypeLoadException path.
    ''' </summary>
    Public Function MyReflectionOnlyLoadHandler(source As Object, e As ResolveEventArgs) As Assembly

        Return Nothing
    End Function

#End Region

End Module
