Namespace CSearcher

Friend Module Program

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for COM-based features such as the
    ''' clipboard, drag and drop and common dialogs.
    ''' </summary>
    <STAThread()>
    Sub Main()
        ' Both calls must run before the first window is created.
        ' SetCompatibleTextRenderingDefault throws InvalidOperationException once any window
        ' exists.
        Application.EnableVisualStyles()
        ' With False, controls draw text through GDI (TextRenderer) rather than GDI+, and every
        ' control created afterwards uses that default.
        Application.SetCompatibleTextRenderingDefault(False)
        ' This call blocks until the main form closes. Main then returns and the process ends.
        Application.Run(New ___codefort.MainForm)
    End Sub


End Module

End Namespace

Namespace CSearcher.Properties

    ''' <summary>
    ''' Gives typed access to the resources embedded under the base name
    ''' "CSearcher.Properties.Resources". Each property looks up its key through the one shared
    ''' ResourceManager, using the Culture override if one is set.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")>
    Friend NotInheritable Class Resources

        ''' <summary>
        ''' Stays Nothing until ResourceManager is first read. The check and the assignment take no
        ''' lock, so two threads reading it first at the same time can each build a manager, and the
        ''' later assignment replaces the earlier one.
        ''' </summary>
        Private Shared resourceMan As Global.System.Resources.ResourceManager

        ''' <summary>
        ''' Nothing by default, and a Nothing culture makes every lookup use the thread's current UI
        ''' culture.
        ''' </summary>
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsableAttribute(
            Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Shared ReadOnly Property ResourceManager() _
            As Global.System.Resources.ResourceManager
            Get
                ' The manager is created on first use and then reused for every lookup.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    ' The base name and this assembly together locate the embedded resources. If
                    ' the name no longer matches the embedded resource, lookups throw
                    ' MissingManifestResourceException instead of returning Nothing.
                    Dim temp As Global.System.Resources.ResourceManager =
                    New Global.System.Resources.ResourceManager(
                        "CSearcher.Properties.Resources",
                        GetType(Resources).Assembly)
                    ' Storing through temp means the field only ever receives a fully constructed
                    ' manager in a single assignment.
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' The setting is shared, so it changes the culture for every later lookup through every
        ''' property here, not just for one caller.
        ''' </summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(
            Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(
                ByVal value As Global.System.Globalization.CultureInfo)
                ' No validation is done: assigning Nothing brings lookups back to the current UI
                ' culture.
                resourceCulture = value
            End Set
        End Property

        ''' <summary>
        ''' ResultInfo.Path puts this text between the folder and the name whenever the folder does
        ''' not already end in a backslash.
        ''' </summary>
        Friend Shared ReadOnly Property Barra() As String
            Get
                ' Returns Nothing when the key is absent.
                Return ResourceManager.GetString("Barra", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Empty() As String
            Get
                Return ResourceManager.GetString("Empty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property file16x16() As System.Drawing.Icon
            Get
                ' GetObject gives Nothing for a missing key, and CType passes Nothing through. A
                ' resource of another type throws InvalidCastException.
                Dim obj As Object = ResourceManager.GetObject(
                    "file16x16", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend Shared ReadOnly Property file32x32() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject(
                    "file32x32", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        ''' <summary>
        ''' Bitmap properties cast to Bitmap, while file16x16, file32x32 and MainIcon cast to Icon.
        ''' A key stored as the other kind fails only when its property is read.
        ''' </summary>
        Friend Shared ReadOnly Property find() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject(
                    "find", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property icon_info() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject(
                    "icon_info", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property icon_xml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject(
                    "icon_xml", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property MainIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject(
                    "MainIcon", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend Shared ReadOnly Property redcross() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject(
                    "redcross", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property Warning() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject(
                    "Warning", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Builds on ApplicationSettingsBase but declares no setting properties, so Default serves only
    ''' as the shared instance.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute(
         "Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator",
         "12.0.0.0")>
    Friend NotInheritable Class Settings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' The shared instance is wrapped by SettingsBase.Synchronized, so property reads and
        ''' writes from several threads are serialized.
        ''' </summary>
        Private Shared defaultInstance As Settings =
            CType(Global.System.Configuration.SettingsBase.
            Synchronized(New Settings), Settings)

        ''' <summary>
        ''' Every caller gets the same synchronized instance, which is created when the class's
        ''' shared fields are first initialized.
        ''' </summary>
        Public Shared ReadOnly Property [Default]() As Settings
            Get
                Return defaultInstance
            End Get
        End Property


    End Class
End Namespace
