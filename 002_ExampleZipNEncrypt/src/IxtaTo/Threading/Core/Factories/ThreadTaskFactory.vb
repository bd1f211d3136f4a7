' Creates task objects by class name through reflection. A shared list of loaded assemblies is
' searched in order for the type. The application's own assembly is loaded into the list first,
' either when the first extra assembly is added or on the first lookup. The type needs a public
' parameterless constructor and must derive from baseTask, otherwise CreateTask throws
' ArgumentException.
Namespace IxtaTo.Threading.Core.Factories

    Friend NotInheritable Class ThreadTaskFactory
        Private Shared _colAssembles As New Collection
        ' *********************************************************
        ' This Factory CANNOT by default locate classes in any
        ' assembly other than this one. Or mscorlib.dll 
        ' unless a call is made to the addAssembly function
        ' MOREOVER this can ONLY occur at runtime
        ' *********************************************************
        Private Sub New()
        End Sub

        Friend Shared Sub addAssembly(ByVal sAssemblyName As String)
            ' The application's assembly goes in before the requested one, so getObjectType
            ' searches it first; later calls skip this step because the list is no longer empty.
            If _colAssembles.Count = 0 Then
                ' ALWAYS include this process application file
                ' in the list
                loadAssembly(My.Application.Info.AssemblyName)
            End If
            ' Add the requested assembly
            loadAssembly(sAssemblyName)
        End Sub

        Friend Shared Sub loadAssembly(ByVal sAssemblyName As String)
            Dim objAssembly As System.Reflection.Assembly = Nothing

            Try
                ' A name that Assembly.Load cannot resolve falls back to LoadWithPartialName; if
                ' that also throws, the caller gets an ArgumentException naming the assembly.
                objAssembly = System.Reflection.Assembly.Load(sAssemblyName)
            Catch
                Try
                    ' load it with just partial details
                    objAssembly = System.Reflection.Assembly.LoadWithPartialName(sAssemblyName)
                Catch
                    Throw New ArgumentException("Can't load assembly " & sAssemblyName)
                End Try
            End Try

            ' Only a loaded assembly is kept; a Nothing result is dropped without an error.
            If objAssembly IsNot Nothing Then
                _colAssembles.Add(objAssembly)
            End If
        End Sub

        Friend Shared Function CreateTask(ByVal sFullyQualifiedTaskClassName As String) As Classes.baseTask
            Dim objTask As Object = Nothing
            Dim objType As System.Type
            Dim objConstr As System.Reflection.ConstructorInfo

            objType = getObjectType(sFullyQualifiedTaskClassName)

            If objType Is Nothing Then
                Throw New ArgumentException("Unable to load the type " & sFullyQualifiedTaskClassName)
            Else
                ' Type.EmptyTypes selects a public parameterless constructor; without one, objTask
                ' stays Nothing and the "Can't Create Type" error follows.
                objConstr = objType.GetConstructor(Type.EmptyTypes)

                If objConstr IsNot Nothing Then
                    objTask = objConstr.Invoke(Nothing)
                End If

                If objTask Is Nothing Then
                    Throw New ArgumentException("Can't Create Type " & sFullyQualifiedTaskClassName)
                Else
                    ' The check runs after construction, so a class that is not a baseTask still
                    ' has its constructor run before the error.
                    If Not TypeOf objTask Is Classes.baseTask Then
                        Throw New ArgumentException("The Type " & sFullyQualifiedTaskClassName & " Is not a decendant of baseTask and cannot be returned from this factory")
                    End If
                End If
            End If

            CreateTask = DirectCast(objTask, Classes.baseTask)
        End Function

        Private Shared Function getObjectType(ByVal sTaskClassName As String) As System.Type
            Dim objAsn As System.Reflection.Assembly
            Dim objObjectType As System.Type = Nothing

            ' A lookup made before any addAssembly call still searches the application's own
            ' assembly.
            If _colAssembles.Count = 0 Then
                loadAssembly(My.Application.Info.AssemblyName)
            End If

            For Each objAsn In _colAssembles
                ' The search is case-sensitive and returns Nothing on a miss instead of throwing;
                ' the first assembly in list order that has the type wins.
                objObjectType = objAsn.GetType(sTaskClassName, False, False)

                If Not objObjectType Is Nothing Then
                    Exit For
                End If
            Next

            getObjectType = objObjectType
        End Function
    End Class
End Namespace
