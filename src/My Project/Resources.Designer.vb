'------------------------------------------------------------------------------
' Strongly typed access to the images in Resources.resx.
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ProtocolCommTest.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AdviseCritical() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AdviseCritical", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AdviseInfo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AdviseInfo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AdviseQuery() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AdviseQuery", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AdviseWarn() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AdviseWarn", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sellero_Logo_Red_Bar_RGB() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Sellero_Logo_Red_Bar_RGB", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TrackerAdviseNL() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TrackerAdviseNL", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
