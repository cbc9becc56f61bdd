' Builds console actions from a localized name and loads the PBX link plug-in for a PBX type from
' a per-type DLL under Path. Loading reads the assembly, points the AppDomain's private probing
' path at the plug-in folder, and creates the first class whose full name contains .PBXLink,
' passing AdminTrace to its constructor.
Imports System.Reflection
Imports CCAdministrationShared.SharedFunctions
Imports PBXLinks
Imports VellaTo.GeneralEnums
Imports wellevex.Localization.Localizer
Imports Microsoft.ManagementConsole

Public Module Helpers

    Public Function CreateAction(Name As String) As Action

        Dim act = New Action
        With act
            .DisplayName = Localize(Name)
            ' The tag is the upper-cased key, while the display text is its localized form.
            .Tag = Name.ToUpper
            .ImageIndex = 0
        End With

        Return act

    End Function

    Public ReadOnly Property PBXLink(ByVal pbx As PbxType) As PBXLink
        Get
            Try

                ' Undefined falls back to the Swyx_11 plug-in.
                If pbx = PbxType.Undefined Then pbx = PbxType.Swyx_11

                ' The enum is formatted by name, e.g.
                ' Path\PBXLinks\Swyx_11\PBXLink_Swyx_11.dll.
                Dim assFile As String = String.Format("{0}\PBXLinks\{1}\PBXLink_{1}.dll", Path, pbx)

                AdminTrace.Info("Load PBX Link from: ", Path, "\PBXLinks\", pbx, "\PBXLink_", pbx, ".dll")

                Dim ass As Assembly = Assembly.LoadFrom(assFile)
                System.AppDomain.CurrentDomain.ClearPrivatePath()
                System.AppDomain.CurrentDomain.AppendPrivatePath(String.Format("{0}\PBXLinks\{1}", Path, pbx))

                For Each t As Type In ass.GetTypes
                    If t.IsClass Then

                        If t.FullName.Contains(".PBXLink") Then
                            Return Activator.CreateInstance(t, AdminTrace)
                        End If

                    End If
                Next

            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try
            ' Reached when no matching class exists or loading failed.
            Return Nothing
        End Get
    End Property

End Module
