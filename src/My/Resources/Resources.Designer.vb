Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DWDmarine.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        '''  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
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
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Icon ähnlich wie (Symbol).
        '''</summary>
        Friend ReadOnly Property Cloud() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Cloud", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Connecting to station failed (Verbinden mit der Station fehlgeschlagen) ähnelt.
        '''</summary>
        Friend ReadOnly Property DownloadError() As String
            Get
                Return ResourceManager.GetString("DownloadError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Deutscher Wetter Dienst ähnelt.
        '''</summary>
        Friend ReadOnly Property DWD() As String
            Get
                Return ResourceManager.GetString("DWD", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die New update available for download (Ein neues Update steht zum Download bereit.) ähnelt.
        '''</summary>
        Friend ReadOnly Property InfoUpdate() As String
            Get
                Return ResourceManager.GetString("InfoUpdate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Print Bewölkung ähnelt.
        '''</summary>
        Friend ReadOnly Property PrintCmd() As String
            Get
                Return ResourceManager.GetString("PrintCmd", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Your screen is too small for this application. Please change to a higher resolution. ähnelt.
        '''</summary>
        Friend ReadOnly Property ScreenWarning() As String
            Get
                Return ResourceManager.GetString("ScreenWarning", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die A serious error has occurred. The Visualization will terminate! ähnelt.
        '''</summary>
        Friend ReadOnly Property SeriousError() As String
            Get
                Return ResourceManager.GetString("SeriousError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Show Lageparameter ähnelt.
        '''</summary>
        Friend ReadOnly Property ShowCmd() As String
            Get
                Return ResourceManager.GetString("ShowCmd", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Show Abbildungen ähnelt.
        '''</summary>
        Friend ReadOnly Property ShowFolderCmd() As String
            Get
                Return ResourceManager.GetString("ShowFolderCmd", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property StationModelDE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StationModelDE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property StationModelEN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StationModelEN", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die .
        '''The application will terminate! ähnelt.
        '''</summary>
        Friend ReadOnly Property terminate() As String
            Get
                Return ResourceManager.GetString("terminate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Do you want to update the application (Möchten Sie aktualisieren?) ähnelt.
        '''</summary>
        Friend ReadOnly Property UpdateQuestion1() As String
            Get
                Return ResourceManager.GetString("UpdateQuestion1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die The application will restart. ähnelt.
        '''</summary>
        Friend ReadOnly Property UpdateQuestion2() As String
            Get
                Return ResourceManager.GetString("UpdateQuestion2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die  bft ähnelt.
        '''</summary>
        Friend ReadOnly Property WindForce() As String
            Get
                Return ResourceManager.GetString("WindForce", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
