Imports System.Reflection

Imports ExampleColouredTextBox.IxtaTo.Threading.Core.Classes

Namespace IxtaTo.Threading.Core.Factories
    Friend NotInheritable Class ThreadTaskFactory

        ''' <summary>
        ''' provides simple methods to create any baseTask instance type
        ''' </summary>
        ''' <remarks></remarks>

        ' Colection of assemblies to search ( including and always including this core assembly )
        Private Shared _colAssembles As New Collection
        Private Sub New()
        End Sub

        Friend Shared Sub addAssembly(ByVal sAssemblyName As String)
            ' First ensure we have loaded the "this" core assembly ( if none are supplied )
            If _colAssembles.Count = 0 Then
                ' The core assembly is loaded first so it is searched before sAssemblyName.
                loadAssembly(My.Application.Info.AssemblyName)
            End If
            loadAssembly(sAssemblyName)
        End Sub
        ''' <summary>
        ''' Calling this directly before any other load leaves out the core assembly, since both
        ''' defaults add it only while the collection is empty. An assembly added twice is simply
        ''' searched twice.
        ''' </summary>
        Friend Shared Sub loadAssembly(ByVal sAssemblyName As String)
            Dim thisAssembly As Assembly = Nothing
            Try
                thisAssembly = System.Reflection.Assembly.Load(sAssemblyName)
            Catch ex1 As Exception
                Try
                    ' LoadWithPartialName returns Nothing when nothing matches, and then no entry
                    ' is added.
                    thisAssembly = System.Reflection.Assembly.LoadWithPartialName(sAssemblyName)
                Catch ex2 As Exception
                    Throw New ArgumentException("Can't load assembly " & sAssemblyName)
                End Try

            End Try
            If Not thisAssembly Is Nothing Then
                _colAssembles.Add(thisAssembly)
            End If
        End Sub
        Friend Shared Function CreateTask(ByVal sFullyQualifiedTaskClassName As String) As baseTask
            Dim LoadedType As Type
            Dim thisObject As Object = Nothing
            Dim thisConstructor As ConstructorInfo
            LoadedType = getObjectType(sFullyQualifiedTaskClassName)
            If LoadedType Is Nothing Then
                Throw New ArgumentException("Unable to load the type " & sFullyQualifiedTaskClassName)
            End If
            ' Only a public parameterless instance constructor is found, and without one the type
            ' is rejected below.
            thisConstructor = LoadedType.GetConstructor(Type.EmptyTypes)
            If Not thisConstructor Is Nothing Then
                ' The object is built before the baseTask check, so the constructor of a wrong
                ' type still runs.
                thisObject = thisConstructor.Invoke(Nothing)
            End If
            If thisObject Is Nothing Then
                Throw New ArgumentException("Can't Create Type " & sFullyQualifiedTaskClassName)
            End If
            If Not TypeOf (thisObject) Is baseTask Then
                Throw New ArgumentException("The Type " & sFullyQualifiedTaskClassName & " Is not a decendant of baseTask and cannot be returned from this factory")
            End If
            Return thisObject
        End Function
        Private Shared Function getObjectType(ByVal sTaskClassName As String) As System.Type
            ' Attempts to locate the the Fully Qualified sTaskObjectName
            ' searching all assemblies starting from this one found in Assemblies Colletion
            Dim lType As Type = Nothing
            Dim thisAssembly As Assembly
            ' If the Assembly collection is empty load this by default
            If _colAssembles.Count = 0 Then
                loadAssembly(My.Application.Info.AssemblyName)
            End If
            For Each thisAssembly In _colAssembles
                ' A miss raises no exception and the name match is case-sensitive. The first
                ' assembly in load order that has the type wins.
                lType = thisAssembly.GetType(sTaskClassName, False, False)
                If Not lType Is Nothing Then
                    Exit For
                End If
            Next
            Return lType
        End Function

    End Class
End Namespace
