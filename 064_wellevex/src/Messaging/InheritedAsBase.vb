Imports System.Reflection
Imports ProtoBuf.Meta

Namespace Messaging

    ''' <summary>
    ''' Gives ProtoSerializeInheritedAsBase its meaning in the protobuf-net model. A marked class
    ''' (or a class derived from one) below a contract class is made a member-less sub-type of its
    ''' base: it is written with the base's members and tags only, so a reader that does not know
    ''' it reads the base, and it may stand wherever the base is declared. Where a marked class's
    ''' contract base is itself marked and has a contract base, the walk goes on up, so every level
    ''' is written as the topmost base. Register runs when the first message is made and for every
    ''' assembly loaded after that.
    ''' </summary>
    Public Module InheritedAsBase

        Private ReadOnly RegisterLock As New Object
        Private Registered As Boolean = False
        Private ReadOnly Done As New HashSet(Of Type)

        Public Sub Register()
            SyncLock RegisterLock
                If Registered Then Return
                Registered = True
                AddHandler AppDomain.CurrentDomain.AssemblyLoad, Sub(sender, e)
                                                                      Loaded.Enqueue(e.LoadedAssembly)
                                                                      RegisterLoaded()
                                                                  End Sub
                For Each Assembly In AppDomain.CurrentDomain.GetAssemblies()
                    RegisterAssembly(Assembly)
                Next
            End SyncLock
            RegisterLoaded()
        End Sub

        ''' <summary>
        ''' Assemblies loaded after Register, waiting to be registered. A loading thread does not wait
        ''' for the lock: its holder may itself wait for the runtime's loader, which the loading
        ''' thread holds. Whoever holds the lock registers the waiting ones before letting go.
        ''' </summary>
        Private ReadOnly Loaded As New System.Collections.Concurrent.ConcurrentQueue(Of Assembly)

        Private Sub RegisterLoaded()
            Do While Not Loaded.IsEmpty AndAlso Threading.Monitor.TryEnter(RegisterLock)
                Try
                    Dim Assembly As Assembly = Nothing
                    Do While Loaded.TryDequeue(Assembly)
                        RegisterAssembly(Assembly)
                    Loop
                Finally
                    Threading.Monitor.Exit(RegisterLock)
                End Try
            Loop
        End Sub

        Public Sub RegisterAssembly(assembly As Assembly)
            If assembly.IsDynamic Then Return
            Dim Types As Type()
            Try
                Types = assembly.GetTypes()
            Catch ex As ReflectionTypeLoadException
                Types = ex.Types.Where(Function(t) t IsNot Nothing).ToArray
            Catch ex As Exception
                Return
            End Try
            SyncLock RegisterLock
                For Each Type In Types
                    If Type.IsClass AndAlso Not Type.IsAbstract AndAlso Not Type.IsGenericTypeDefinition AndAlso Type.IsDefined(GetType(ProtoSerializeInheritedAsBaseAttribute), True) Then
                        RegisterType(Type)
                    End If
                Next
            End SyncLock
        End Sub

        ''' <summary>
        ''' Makes type a sub-type of the base it is written as, unless it has no contract base or
        ''' the model already has it as a sub-type.
        ''' </summary>
        Public Sub RegisterType(type As Type)
            SyncLock RegisterLock
                If Done.Contains(type) Then Return
                Done.Add(type)
                Dim Base As Type = SerializedAs(type)
                If Base Is Nothing Then Return
                Dim Model As RuntimeTypeModel = RuntimeTypeModel.Default
                If Model.IsDefined(type) AndAlso Model(type).BaseType IsNot Nothing Then Return
                Model.Add(type, False)
                Model(Base).AddSubType(SubTypeTag(Model(Base), type), type)
                ' A reader that knows the type but can't construct it makes it as its base is made.
                If type.GetConstructor(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, System.Type.EmptyTypes, Nothing) Is Nothing Then
                    Model(type).SetFactory(GetType(InheritedAsBase).GetMethod(NameOf(CreateAsBase)))
                End If
            End SyncLock
        End Sub

        ''' <summary>
        ''' The instance a reader gets for a marked type without a parameterless constructor: the type
        ''' with the parameterless constructor of the base it is written as run on it.
        ''' </summary>
        Public Function CreateAsBase(type As Type) As Object
            Dim Instance = Runtime.Serialization.FormatterServices.GetUninitializedObject(type)
            SerializedAs(type).GetConstructor(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, System.Type.EmptyTypes, Nothing).Invoke(Instance, Nothing)
            Return Instance
        End Function

        ''' <summary>
        ''' The contract base a marked type is written as, or Nothing where it has none.
        ''' </summary>
        Public Function SerializedAs(type As Type) As Type
            Dim Base As Type = ContractBase(type)
            Do While Base IsNot Nothing AndAlso Base.IsDefined(GetType(ProtoSerializeInheritedAsBaseAttribute), True) AndAlso ContractBase(Base) IsNot Nothing
                Base = ContractBase(Base)
            Loop
            Return Base
        End Function

        Private Function ContractBase(type As Type) As Type
            Dim Base As Type = type.BaseType
            Do While Base IsNot Nothing AndAlso Base IsNot GetType(Object)
                If Base.IsDefined(GetType(ProtoContractAttribute), False) Then Return Base
                Base = Base.BaseType
            Loop
            Return Nothing
        End Function

        ''' <summary>
        ''' A tag from the type's full name (FNV-1a), above the numbers contracts use by hand, so
        ''' every process gives the same type the same tag; taken tags move on by one.
        ''' </summary>
        Private Function SubTypeTag(base As MetaType, type As Type) As Integer
            Dim Hash As UInteger = 2166136261UI
            For Each c As Char In type.FullName
                Hash = CUInt((CULng(Hash Xor CUInt(AscW(c))) * 16777619UL) And &HFFFFFFFFUL)
            Next
            Dim Tag As Integer = 100000 + CInt(Hash Mod 100000000UI)
            Dim Taken As New HashSet(Of Integer)(base.GetFields().Select(Function(f) f.FieldNumber))
            If base.HasSubtypes Then Taken.UnionWith(base.GetSubtypes().Select(Function(s) s.FieldNumber))
            Do While Taken.Contains(Tag)
                Tag += 1
            Loop
            Return Tag
        End Function

    End Module

End Namespace
