'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
 Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
Friend Class CommandBar
    
    Private Shared resourceMan As Global.System.Resources.ResourceManager
    
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo
    
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
    Friend Sub New()
        MyBase.New
    End Sub
    
    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("VelmeNex.StrataFrame.CommandBar", GetType(CommandBar).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property
    
    '''<summary>
    '''  Overrides the current thread's CurrentUICulture property for all
    '''  resource lookups using this strongly typed resource class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property
    
    Friend Shared ReadOnly Property enAction() As String
        Get
            Return ResourceManager.GetString("enAction", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enBuild() As String
        Get
            Return ResourceManager.GetString("enBuild", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enData() As String
        Get
            Return ResourceManager.GetString("enData", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enDatabase() As String
        Get
            Return ResourceManager.GetString("enDatabase", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enDebug() As String
        Get
            Return ResourceManager.GetString("enDebug", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enDiagram() As String
        Get
            Return ResourceManager.GetString("enDiagram", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enEdit() As String
        Get
            Return ResourceManager.GetString("enEdit", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enFile() As String
        Get
            Return ResourceManager.GetString("enFile", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enFormat() As String
        Get
            Return ResourceManager.GetString("enFormat", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enFrames() As String
        Get
            Return ResourceManager.GetString("enFrames", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enHelp() As String
        Get
            Return ResourceManager.GetString("enHelp", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enImage() As String
        Get
            Return ResourceManager.GetString("enImage", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enProject() As String
        Get
            Return ResourceManager.GetString("enProject", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enQuery() As String
        Get
            Return ResourceManager.GetString("enQuery", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enSchema() As String
        Get
            Return ResourceManager.GetString("enSchema", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enStyles() As String
        Get
            Return ResourceManager.GetString("enStyles", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enTable() As String
        Get
            Return ResourceManager.GetString("enTable", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enTools() As String
        Get
            Return ResourceManager.GetString("enTools", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enView() As String
        Get
            Return ResourceManager.GetString("enView", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enWindow() As String
        Get
            Return ResourceManager.GetString("enWindow", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property enXML() As String
        Get
            Return ResourceManager.GetString("enXML", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaAction() As String
        Get
            Return ResourceManager.GetString("jaAction", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaBuild() As String
        Get
            Return ResourceManager.GetString("jaBuild", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaData() As String
        Get
            Return ResourceManager.GetString("jaData", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaDatabase() As String
        Get
            Return ResourceManager.GetString("jaDatabase", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaDebug() As String
        Get
            Return ResourceManager.GetString("jaDebug", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaDiagram() As String
        Get
            Return ResourceManager.GetString("jaDiagram", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaEdit() As String
        Get
            Return ResourceManager.GetString("jaEdit", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaFile() As String
        Get
            Return ResourceManager.GetString("jaFile", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaFormat() As String
        Get
            Return ResourceManager.GetString("jaFormat", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaFrames() As String
        Get
            Return ResourceManager.GetString("jaFrames", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaHelp() As String
        Get
            Return ResourceManager.GetString("jaHelp", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaImage() As String
        Get
            Return ResourceManager.GetString("jaImage", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaProject() As String
        Get
            Return ResourceManager.GetString("jaProject", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaQuery() As String
        Get
            Return ResourceManager.GetString("jaQuery", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaSchema() As String
        Get
            Return ResourceManager.GetString("jaSchema", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaStyles() As String
        Get
            Return ResourceManager.GetString("jaStyles", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaTable() As String
        Get
            Return ResourceManager.GetString("jaTable", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaTools() As String
        Get
            Return ResourceManager.GetString("jaTools", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaView() As String
        Get
            Return ResourceManager.GetString("jaView", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaWindow() As String
        Get
            Return ResourceManager.GetString("jaWindow", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property jaXML() As String
        Get
            Return ResourceManager.GetString("jaXML", resourceCulture)
        End Get
    End Property
End Class
