Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource module for the stop-word lists in Resources.resx.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  The cached ResourceManager; its name is the manifest resource name the .vbproj gives Resources.resx.
        '''</summary>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("cls_GTC2.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  About 50 of the most frequent English stop words, one a line.
        '''</summary>
        Friend ReadOnly Property stopwords_50_swng_en() As String
            Get
                Return ResourceManager.GetString("stopwords_50_swng_en", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  A full English stop-word list, one a line.
        '''</summary>
        Friend ReadOnly Property stopwords_complete_en() As String
            Get
                Return ResourceManager.GetString("stopwords_complete_en", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
