' Shares one connection string and one OleDbConnection across the program. Connect builds an ACE
' OLEDB connection string from a base path given without extension and opens it. Deconnect closes
' whatever Cnn currently holds, and each Connect replaces Cnn, so a Deconnect closes only the
' latest connection. ConvertNull turns text into an Access SQL literal, and InitDataset runs a
' query between Connect and Deconnect. The My namespace parts lazily create a resource manager and
' hand out one synchronized settings instance, registering a shutdown save once.
Imports System.Data.OleDb

Module ModuleGeneral
    Public StrCnn As String
    Public Cnn As OleDbConnection

    ' PERMET DE OUVRIR LA CONNECTION A LA BASE DE DONNEE
    Public Sub Connect(ByVal NomBaseComplet As String)
        ' ".accdb" is appended here, so the caller passes the path without extension: "base" gives
        ' Data Source=base.accdb.
        StrCnn = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + NomBaseComplet + ".accdb;Persist Security Info=False;"
        Cnn = New OleDbConnection(StrCnn)
        Cnn.Open()
    End Sub

    ' PERMET DE FERMER LA CONNECTION A LA BASE DE DONNEE
    Public Sub Deconnect()
        ' Connect must have run first, since Cnn is only assigned there.
        Cnn.Close()
    End Sub

    ' PERMET DE SUBSTITUER CHAINE NULLE PAR NULL QU'ACCESS UTILISE POUR CODER LES CHAMP VIDES
    Public Function ConvertNull(ByVal s As String) As String
        ' In VB, Nothing compares equal to "", so both empty and missing text become the unquoted
        ' Null keyword.
        If s = "" Then
            Return "Null"
        Else
            ' Inner double quotes are doubled and the whole value is wrapped in quotes: O"Neil
            ' becomes "O""Neil".
            Return """" + s.Replace("""", """""") + """"
        End If
    End Function

    ' PERMET D'EXECUTER UNE REQUETE SQL SIMPLE POUR SELECTIONNER DES DONNEES
    '   EXEMPLE : " Select * From Table1 where Nom="Malo OR Boulogne" ; "
    Function InitDataset(ByVal sql1 As String, ByVal nomcomplet As String) As DataSet
        Connect(nomcomplet)
        ' The adapter runs on the connection Connect has just opened.
        Dim da As New OleDbDataAdapter(sql1, Cnn)
        Dim ds As New DataSet
        Try
            da.Fill(ds)
            InitDataset = ds
        Finally
            Deconnect()
        End Try
    End Function

End Module

Namespace My.Resources
    ''' <summary>
    '''   Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    ' Resources are looked up under the base name WindowsApplication1.Resources in
                    ' this module's own assembly.
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("WindowsApplication1.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Remplace la propriété CurrentUICulture du thread actuel pour toutes
        '''  les recherches de ressources à l'aide de cette classe de ressource fortement typée.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
    End Module
End Namespace

Namespace My
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "9.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' Synchronized wraps the settings object so its property accesses are locked; every caller
        ''' shares this one instance.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

#Region "Fonctions d'enregistrement automatique My.Settings"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            ' Settings are written at shutdown only when the application's SaveMySettingsOnExit
            ' option is on.
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
                ' The outer test skips the lock after the first call; the inner test stops a
                ' second thread that waited on the lock from adding the Shutdown handler again.
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.WindowsApplication1.My.MySettings
            Get
                ' My.Settings always returns the shared default instance, so the Shutdown handler
                ' is registered on first use.
                Return Global.WindowsApplication1.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
