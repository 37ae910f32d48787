Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  ´øÀàÐÍ¼ìË÷ºÍµØÇøÄ¿µÄ×ÊÔ´µÄÇ¿ÀàÐÍ×ÊÔ´½éÖÊ¼à¡£
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  »ØÂÞ±¾ÊµÀý ResourceManager ÓÃÓÚ´Ë³ÌÐò¼¯µÄ»º´æ Resource Manager¡£
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TaoBaoDB.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Ê¹ÓÃ´ËÇ¿ÀàÐÍ×ÊÔ´½éÖÊ¼àÎªËùÓÐ×ÊÔ´²éÕÒµ±Ç°Ïß³Ì
        '''  µÄ CurrentUICulture ÊôÐÔ£¬
        '''  Í¨¹ý½« CurrentUICulture ÉèÖÃÎªµ±Ç°Ïß³Ì¡£
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
    End Module
End Namespace
