' Declares Crystal Reports wrappers for sales sub-journal and collections reports. Each
' ReportClass subclass is tied to one embedded .rpt resource and exposes that layout's sections by
' fixed position. Each Cached component implements ICachedReport so a report host can build and
' cache instances of one matching report type. Control runs from the host calling CreateReport on
' a Cached component, which builds a new report object, passes it the component's Site and returns
' it; the ReportClass base then finds its layout through the resource name properties. The cache
' answers are constants, and every property setter in the file is empty, so values assigned by
' designers or callers are discarded.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

''' <summary>
''' The toolbox icon comes from the "report.bmp" resource in the assembly that defines
''' ExportOptions. It affects only how the component appears in a designer toolbox, not how the
''' report runs.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public class CachedinfSubDiarioLibroVentasCobranzas
    Inherits Component
    Implements ICachedReport
        ''' <summary>
        ''' This is part of the ICachedReport contract. The request context is ignored, so every
        ''' request gets the same answer no matter what it carries.
        ''' </summary>
        Public Overridable Function GetCustomizedCacheKey( _
                byval request as RequestContext) as String _
                implements ICachedReport.GetCustomizedCacheKey
            ' The method returns Nothing, so no request-specific cache key is supplied. Any
            ' per-request key logic would have to be added here.
            Dim key as String = nothing
            Return key
        End Function
    ''' <summary>
    ''' The getter always reports the report as cacheable. The setter body is empty, so assigning
    ''' False leaves the result unchanged.
    ''' </summary>
    Public Overridable Property IsCacheable As Boolean _
                implements ICachedReport.IsCacheable  
        Get
            Return True
            ' Change to false if you want default cache settings to be overidden
        End Get  
        Set(ByVal value As Boolean)
        End Set
    End Property
    ''' <summary>
    ''' Each call constructs a new infSubDiarioLibroVentasCobranzas and returns it as a
    ''' ReportDocument. The caller owns the instance, and nothing here keeps or reuses it between
    ''' calls.
    ''' </summary>
    Public Overridable Function CreateReport As ReportDocument _
                implements ICachedReport.CreateReport
        Dim report As infSubDiarioLibroVentasCobranzas = New infSubDiarioLibroVentasCobranzas()
        ' The new report gets this component's Site, so it sits in the same container and service
        ' host as the cached wrapper that made it.
        report.Site = Me.Site
        Return report
    End Function
    ''' <summary>
    ''' The timeout comes from the shared CachedReportConstants.DEFAULT_TIMEOUT, so all wrappers in
    ''' this file expire on the same schedule. The empty setter means a per-instance timeout cannot
    ''' be set.
    ''' </summary>
    Public Overridable Property CacheTimeOut As TimeSpan _
                implements ICachedReport.CacheTimeOut 
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
        End Set
    End Property
    ''' <summary>
    ''' The getter is fixed at False, so database logon information is not shared across cached
    ''' instances of this report. Assignments are ignored.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo As Boolean _
                implements ICachedReport.ShareDBlogonInfo 
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
End Class

''' <summary>
''' This is the strongly typed report for the matrix layout. It binds to its embedded .rpt through
''' the resource name properties and exposes ten sections, positions 0 through 9, through the
''' Section properties below.
''' </summary>
Public Class infSubDiarioLibroVentasCobranzasMatricial 
    Inherits ReportClass
 	
	''' <summary>
	''' The getter returns the bare .rpt file name. The setter is a no-op, so the name cannot be
	''' redirected at run time.
	''' </summary>
	Public Overrides Property ResourceName() As String
		Get
			Return "infSubDiarioLibroVentasCobranzasMatricial.rpt"
		End Get
		Set(ByVal value As String)
			' Do nothing
		End Set
	End Property
	
	''' <summary>
	''' The getter always returns True, and assignments are discarded, so every instance of this
	''' class reports the same generator mode to the ReportClass base.
	''' </summary>
	Public Overrides Property NewGenerator As Boolean
		Get
			Return True
		End Get
		Set(ByVal value As Boolean)
			' Do nothing.
		End Set
	End Property
	
	''' <summary>
	''' The name is the root namespace "Contabilidad" joined to the file name from ResourceName. If
	''' the project's root namespace or the .rpt file name changes, this string must change with it
	''' or the embedded layout cannot be found.
	''' </summary>
	Public overrides Property FullResourceName As String
		Get
			Return "Contabilidad.infSubDiarioLibroVentasCobranzasMatricial.rpt"
		End Get
		Set(ByVal value As String)
			' Do nothing
		End Set	
	End Property
	
    ''' <summary>
    ''' Browsable(False) hides this property from the property grid. Hidden serialization stops the
    ''' designer from writing it into generated code, because it is derived from the loaded layout
    ''' rather than stored.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Sections are looked up by position, not by name. If sections are added, removed or
            ' reordered in the .rpt, each of these properties silently points at a different
            ' section.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
	
    ''' <summary>
    ''' The property names do not follow the positions. For example, Section8 returns position 2 and
    ''' Section6 returns position 3, so code that uses these properties must go by the index
    ''' returned, not the number in the name.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section8() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section6() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section9() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property
	
    ''' <summary>
    ''' Section10 sits at position 6, between Section3 at 5 and Section7 at 7. This shows again that
    ''' the name suffix is an identifier, not an index.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section10() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section7() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(8)
        End Get
    End Property
	
    ''' <summary>
    ''' Section5 reads the last position, 9. The layout must have at least ten sections in this
    ''' order for all of these getters to resolve.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(9)
        End Get
    End Property
End Class

''' <summary>
''' This is the cached wrapper for the matrix report. It has the same constant cache answers as the
''' wrapper above, but produces infSubDiarioLibroVentasCobranzasMatricial instances.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public class CachedinfSubDiarioLibroVentasCobranzasMatricial
    Inherits Component
    Implements ICachedReport
        ''' <summary>
        ''' The incoming request is not consulted, and the method yields no custom key.
        ''' </summary>
        Public Overridable Function GetCustomizedCacheKey( _
                byval request as RequestContext) as String _
                implements ICachedReport.GetCustomizedCacheKey
            Dim key as String = nothing
            Return key
        End Function
    ''' <summary>
    ''' The getter always returns True, and the setter drops any value given.
    ''' </summary>
    Public Overridable Property IsCacheable As Boolean _
                implements ICachedReport.IsCacheable  
        Get
            Return True
            ' Change to false if you want default cache settings to be overidden
        End Get  
        Set(ByVal value As Boolean)
        End Set
    End Property
    ''' <summary>
    ''' Each call returns a new matrix report instance. Two calls never share an object, so changes
    ''' made to one returned report do not affect another.
    ''' </summary>
    Public Overridable Function CreateReport As ReportDocument _
                implements ICachedReport.CreateReport
        Dim report As infSubDiarioLibroVentasCobranzasMatricial = New infSubDiarioLibroVentasCobranzasMatricial()
        ' Passing the Site gives the report the same hosting container as this component.
        report.Site = Me.Site
        Return report
    End Function
    ''' <summary>
    ''' The timeout is the shared default constant. Changing CachedReportConstants.DEFAULT_TIMEOUT
    ''' changes it for this wrapper and all the others in the file together.
    ''' </summary>
    Public Overridable Property CacheTimeOut As TimeSpan _
                implements ICachedReport.CacheTimeOut 
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
        End Set
    End Property
    ''' <summary>
    ''' Logon sharing is fixed off, and the setter has no effect.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo As Boolean _
                implements ICachedReport.ShareDBlogonInfo 
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
End Class

''' <summary>
''' This report is the by-date variant. It has twelve sections, positions 0 through 11, because
''' Section11 at position 5 and Section12 at position 7 are inserted among the same names used by
''' the matrix layouts.
''' </summary>
Public Class infSubDiarioLibroVentasCobranzasPorFecha 
    Inherits ReportClass
 	
	''' <summary>
	''' This getter returns the plain file name of the by-date layout. Assignments do nothing.
	''' </summary>
	Public Overrides Property ResourceName() As String
		Get
			Return "infSubDiarioLibroVentasCobranzasPorFecha.rpt"
		End Get
		Set(ByVal value As String)
			' Do nothing
		End Set
	End Property
	
	''' <summary>
	''' The getter always returns True, and assignments are ignored.
	''' </summary>
	Public Overrides Property NewGenerator As Boolean
		Get
			Return True
		End Get
		Set(ByVal value As Boolean)
			' Do nothing.
		End Set
	End Property
	
	''' <summary>
	''' The full name must match the embedded resource path, which is the "Contabilidad" namespace
	''' followed by the .rpt file name.
	''' </summary>
	Public overrides Property FullResourceName As String
		Get
			Return "Contabilidad.infSubDiarioLibroVentasCobranzasPorFecha.rpt"
		End Get
		Set(ByVal value As String)
			' Do nothing
		End Set	
	End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section8() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section6() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section9() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
	
    ''' <summary>
    ''' Section11 takes position 5 here. Because of that, Section3 moves to 6 in this class, while
    ''' in the matrix classes Section3 is at 5.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section11() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property
	
    ''' <summary>
    ''' Section12 at position 7 pushes Section10 to 8 and Section7 to 9. Code copied from a
    ''' ten-section class would therefore reach different sections here.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section12() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section10() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(8)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section7() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(9)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Section4 is at position 10 in this layout, two places later than in the ten-section
            ' classes.
            Return Me.ReportDefinition.Sections(10)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Section5 is the last position, 11, so the by-date .rpt must keep at least twelve
            ' sections in this order.
            Return Me.ReportDefinition.Sections(11)
        End Get
    End Property
End Class

''' <summary>
''' This is the cached wrapper for the by-date report. Its cache settings are the same constants as
''' the other wrappers; only the constructed type differs.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public class CachedinfSubDiarioLibroVentasCobranzasPorFecha
    Inherits Component
    Implements ICachedReport
        ''' <summary>
        ''' The request is ignored, and Nothing is returned as the key.
        ''' </summary>
        Public Overridable Function GetCustomizedCacheKey( _
                byval request as RequestContext) as String _
                implements ICachedReport.GetCustomizedCacheKey
            Dim key as String = nothing
            Return key
        End Function
    ''' <summary>
    ''' The getter always returns True, and assignments are discarded.
    ''' </summary>
    Public Overridable Property IsCacheable As Boolean _
                implements ICachedReport.IsCacheable  
        Get
            Return True
            ' Change to false if you want default cache settings to be overidden
        End Get  
        Set(ByVal value As Boolean)
        End Set
    End Property
    ''' <summary>
    ''' Each call builds a new infSubDiarioLibroVentasCobranzasPorFecha for the caller.
    ''' </summary>
    Public Overridable Function CreateReport As ReportDocument _
                implements ICachedReport.CreateReport
        Dim report As infSubDiarioLibroVentasCobranzasPorFecha = New infSubDiarioLibroVentasCobranzasPorFecha()
        ' The report shares this component's Site, and therefore its container.
        report.Site = Me.Site
        Return report
    End Function
    ''' <summary>
    ''' The timeout is the same shared default used by every wrapper here.
    ''' </summary>
    Public Overridable Property CacheTimeOut As TimeSpan _
                implements ICachedReport.CacheTimeOut 
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
        End Set
    End Property
    ''' <summary>
    ''' This getter returns False regardless of any assignment.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo As Boolean _
                implements ICachedReport.ShareDBlogonInfo 
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
End Class

''' <summary>
''' This is the by-date matrix layout. Its ten sections, 0 through 9, use the same name-to-position
''' mapping as infSubDiarioLibroVentasCobranzasMatricial, not the twelve-section by-date mapping
''' above.
''' </summary>
Public Class infSubDiarioLibroVentasCobranzasPorFechaMatricial 
    Inherits ReportClass
 	
	''' <summary>
	''' The getter returns this variant's .rpt file name, and its setter is inert.
	''' </summary>
	Public Overrides Property ResourceName() As String
		Get
			Return "infSubDiarioLibroVentasCobranzasPorFechaMatricial.rpt"
		End Get
		Set(ByVal value As String)
			' Do nothing
		End Set
	End Property
	
	''' <summary>
	''' Fixed at True; the setter is inert.
	''' </summary>
	Public Overrides Property NewGenerator As Boolean
		Get
			Return True
		End Get
		Set(ByVal value As Boolean)
			' Do nothing.
		End Set
	End Property
	
	''' <summary>
	''' The string is namespace-qualified. It must be updated together with ResourceName if the file
	''' is renamed.
	''' </summary>
	Public overrides Property FullResourceName As String
		Get
			Return "Contabilidad.infSubDiarioLibroVentasCobranzasPorFechaMatricial.rpt"
		End Get
		Set(ByVal value As String)
			' Do nothing
		End Set	
	End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section8() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Position 2 holds Section8 here as well, matching the other ten-section layouts.
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section6() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section9() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Section3 is back at position 5 because this layout has no Section11 or Section12.
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section10() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section7() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(8)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Section5 at position 9 is the highest index this class reads.
            Return Me.ReportDefinition.Sections(9)
        End Get
    End Property
End Class

''' <summary>
''' This is the cached wrapper that produces the by-date matrix report, with the same constant cache
''' behaviour as the others.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public class CachedinfSubDiarioLibroVentasCobranzasPorFechaMatricial
    Inherits Component
    Implements ICachedReport
        ''' <summary>
        ''' There is no per-request key; the parameter goes unused.
        ''' </summary>
        Public Overridable Function GetCustomizedCacheKey( _
                byval request as RequestContext) as String _
                implements ICachedReport.GetCustomizedCacheKey
            Dim key as String = nothing
            Return key
        End Function
    ''' <summary>
    ''' The getter always reports cacheable, whatever is assigned.
    ''' </summary>
    Public Overridable Property IsCacheable As Boolean _
                implements ICachedReport.IsCacheable  
        Get
            Return True
            ' Change to false if you want default cache settings to be overidden
        End Get  
        Set(ByVal value As Boolean)
        End Set
    End Property
    ''' <summary>
    ''' Each call returns a new infSubDiarioLibroVentasCobranzasPorFechaMatricial instance.
    ''' </summary>
    Public Overridable Function CreateReport As ReportDocument _
                implements ICachedReport.CreateReport
        Dim report As infSubDiarioLibroVentasCobranzasPorFechaMatricial = New infSubDiarioLibroVentasCobranzasPorFechaMatricial()
        ' The report is placed on the same Site as the wrapper.
        report.Site = Me.Site
        Return report
    End Function
    ''' <summary>
    ''' The default timeout constant is shared with every other wrapper.
    ''' </summary>
    Public Overridable Property CacheTimeOut As TimeSpan _
                implements ICachedReport.CacheTimeOut 
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
        End Set
    End Property
    ''' <summary>
    ''' Logon information is never shared for this report.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo As Boolean _
                implements ICachedReport.ShareDBlogonInfo 
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
End Class

''' <summary>
''' This is the combined sales-and-collections matrix report. The class name and both resource
''' strings start with an upper-case "I", and the resource path must match the embedded file name
''' exactly. It uses the same ten-section mapping as the other matrix classes.
''' </summary>
Public Class InfSubDiarioLibroVentasYCobranzasMatricial 
    Inherits ReportClass
 	
	''' <summary>
	''' This getter returns the combined report's .rpt name, and the setter does nothing.
	''' </summary>
	Public Overrides Property ResourceName() As String
		Get
			Return "InfSubDiarioLibroVentasYCobranzasMatricial.rpt"
		End Get
		Set(ByVal value As String)
			' Do nothing
		End Set
	End Property
	
	''' <summary>
	''' Always True; assignments are ignored.
	''' </summary>
	Public Overrides Property NewGenerator As Boolean
		Get
			Return True
		End Get
		Set(ByVal value As Boolean)
			' Do nothing.
		End Set
	End Property
	
	''' <summary>
	''' The namespace-qualified resource path for the combined matrix layout.
	''' </summary>
	Public overrides Property FullResourceName As String
		Get
			Return "Contabilidad.InfSubDiarioLibroVentasYCobranzasMatricial.rpt"
		End Get
		Set(ByVal value As String)
			' Do nothing
		End Set	
	End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section8() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section6() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section9() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section10() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Section10 at position 6, consistent with the other ten-section layouts.
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section7() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(8)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Section5 at position 9 requires the combined layout to keep ten sections in this
            ' order.
            Return Me.ReportDefinition.Sections(9)
        End Get
    End Property
End Class

''' <summary>
''' This is the cached wrapper for the combined matrix report. Only the type built in CreateReport
''' differs from the wrappers above.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public class CachedInfSubDiarioLibroVentasYCobranzasMatricial
    Inherits Component
    Implements ICachedReport
        ''' <summary>
        ''' Returns Nothing for every request.
        ''' </summary>
        Public Overridable Function GetCustomizedCacheKey( _
                byval request as RequestContext) as String _
                implements ICachedReport.GetCustomizedCacheKey
            Dim key as String = nothing
            Return key
        End Function
    ''' <summary>
    ''' The getter always returns True, and the setter ignores its value.
    ''' </summary>
    Public Overridable Property IsCacheable As Boolean _
                implements ICachedReport.IsCacheable  
        Get
            Return True
            ' Change to false if you want default cache settings to be overidden
        End Get  
        Set(ByVal value As Boolean)
        End Set
    End Property
    ''' <summary>
    ''' Each call returns a new InfSubDiarioLibroVentasYCobranzasMatricial.
    ''' </summary>
    Public Overridable Function CreateReport As ReportDocument _
                implements ICachedReport.CreateReport
        Dim report As InfSubDiarioLibroVentasYCobranzasMatricial = New InfSubDiarioLibroVentasYCobranzasMatricial()
        ' The wrapper's Site is copied onto the new report.
        report.Site = Me.Site
        Return report
    End Function
    ''' <summary>
    ''' The timeout is the shared default constant.
    ''' </summary>
    Public Overridable Property CacheTimeOut As TimeSpan _
                implements ICachedReport.CacheTimeOut 
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As TimeSpan)
        End Set
    End Property
    ''' <summary>
    ''' Logon sharing is fixed at False.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo As Boolean _
                implements ICachedReport.ShareDBlogonInfo 
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
End Class

''' <summary>
''' This is the smallest layout here. It has eight sections, 0 through 7, and the mapping differs
''' from the larger classes: Section3 is at 4, Section7 at 5, Section4 at 6 and Section5 at 7.
''' </summary>
Public Class InfSubDiarioVenta 
    Inherits ReportClass
 	
	''' <summary>
	''' The getter returns the sub-journal sales .rpt file name, and assignments are dropped.
	''' </summary>
	Public Overrides Property ResourceName() As String
		Get
			Return "InfSubDiarioVenta.rpt"
		End Get
		Set(ByVal value As String)
			' Do nothing
		End Set
	End Property
	
	''' <summary>
	''' Always True; the setter is empty.
	''' </summary>
	Public Overrides Property NewGenerator As Boolean
		Get
			Return True
		End Get
		Set(ByVal value As Boolean)
			' Do nothing.
		End Set
	End Property
	
	''' <summary>
	''' The full embedded path is "Contabilidad" plus the file name returned by ResourceName.
	''' </summary>
	Public overrides Property FullResourceName As String
		Get
			Return "Contabilidad.InfSubDiarioVenta.rpt"
		End Get
		Set(ByVal value As String)
			' Do nothing
		End Set	
	End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section8() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section6() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Section3 is at position 4 in this layout, one place earlier than in the ten-section
            ' classes, because no Section9 comes before it.
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section7() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Section7 is at position 5 here, versus 7 in the ten-section classes.
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property
	
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Section5 reads position 7, the last one. This getter depends on the layout keeping
            ' all eight sections in this order.
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property
End Class
