' Installs signdoc.dll and itextsharp.dll from the utility folder under the program's base
' directory into the global assembly cache, registers each through Publish, then deletes both
' local files.
Imports System.EnterpriseServices.Internal
Imports System.IO
Module Module1
    Sub Main()
        Dim objPublish As New Publish
        objPublish.GacInstall(AppDomain.CurrentDomain.BaseDirectory & "\utility\signdoc.dll")
        objPublish.RegisterAssembly(AppDomain.CurrentDomain.BaseDirectory & "\utility\signdoc.dll")
        objPublish = Nothing
        objPublish = New Publish
        objPublish.GacInstall(AppDomain.CurrentDomain.BaseDirectory & "\utility\itextsharp.dll")
        objPublish.RegisterAssembly(AppDomain.CurrentDomain.BaseDirectory & "\utility\itextsharp.dll")
        objPublish = Nothing

        ' Deletion comes only after both installs and registrations, because those calls read
        ' these same files; a file that is already missing is skipped by the Exists check.
        Dim fi As FileInfo = New FileInfo(AppDomain.CurrentDomain.BaseDirectory & "\utility\signdoc.dll")
        If fi.Exists Then
            fi.Delete()
        End If
        fi = Nothing

        fi = New FileInfo(AppDomain.CurrentDomain.BaseDirectory & "\utility\itextsharp.dll")
        If fi.Exists Then
            fi.Delete()
        End If
        fi = Nothing
    End Sub

End Module
