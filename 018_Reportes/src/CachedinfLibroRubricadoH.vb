Option Strict On
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel
Imports System.Drawing

''' <summary>
''' Only the designer toolbox icon comes from this attribute. The bitmap "report.bmp" is resolved
''' from the assembly containing ExportOptions and has no run-time effect.
''' </summary>
<ToolboxBitmapAttribute(GetType(ExportOptions), "report.bmp")> _
Public Class CachedinfLibroRubricadoH
    Inherits Component
    Implements ICachedReport

#Region " ICachedReport Methods "

    ''' <summary>
    ''' Nothing is returned for every request and the request argument is ignored, so all callers
    ''' share one cached copy. Any parameter that changes this report's output has to be folded into
    ''' a key here.
    ''' </summary>
    Public Overridable Function [GetCustomizedCacheKey](ByVal request As RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ''' <summary>
        ''' The key will be used for look up and storage in the Input/Output Cache.
        ''' 
        ''' Generally,the Report Name is a good Cache key. However, in the case where you are using Sub-reports or you pass in qualifiers, etc. you will want this method to just return a null (Nothing in VB.NET) value and that will serve as the key.
        ''' 
        ''' </summary>
        ''' <param name="request" type="CrystalDecisions.Shared.RequestContext">
        '''     <para>
        '''         The HttpContext.Current.Request is passed through to this function from the CrystalReportViewer
        '''     </para>
        '''     <para>
        '''          This is useful for getting the query string values during runtime and dynamically creating a key based on an input value.
        '''     </para>
        ''' </param>
        ''' <returns>A string to be used as the Key into the Cache</returns>
        ''' <remarks>If you return NOTHING, then a key will be generated for you based on the name of the class.</remarks>
        ''' 
        Dim key As String = Nothing

        Return key
    End Function
    ''' <summary>
    ''' The new report reads its layout from the embedded resource "Reportes.infLibroRubricadoH.rpt"
    ''' named in its FullResourceName. The .rpt file must stay embedded under that exact name.
    ''' </summary>
    Public Overridable Function [CreateReport]() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        ''' <summary>
        ''' This routine is only called when a 'cached copy can not be found' in the CrystalReportViewer caching mechanism.
        ''' </summary>
        ''' <remarks>Only create a new instance of the ReportDocument if the report has not already been loaded by the CrystalReportViewer.</remarks>

        Dim oRpt As New infLibroRubricadoH
        ' Copies the wrapper's Site. It is Nothing unless the wrapper sits in a designer
        ' container.
        oRpt.Site = Me.Site


        ' No reference is kept here, so ownership and disposal of the report pass to the caller.
        Return oRpt

    End Function

    ''' <summary>
    ''' True by default, so caching stays on for this report unless a caller turns it off.
    ''' </summary>
    Private _isCacheable As Boolean = True
    Public Overridable Overloads Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        ''' <summary>
        '''     <para>
        '''         By default, the CrystalReportViewer will disable caching if the report requires database login information.
        '''         
        '''         For Active Directory or situations where you are passing database connection information at runtime, 
        '''         you want to enable the report for caching and share the logon information across all users so that a cached 
        '''         copy can be used.
        '''     </para>
        ''' <remarks>
        '''     Caching must be enabled for this to work properly
        ''' </remarks>
        ''' </summary>
        ''' <value>true if the report is to be cached.</value>
        ''' <returns>True if report caching is enabled.  This is an indication to the CrystalReportViewer to enabled report caching for this report.</returns>
        ''' 
        Get
            Return _isCacheable
        End Get
        Set(ByVal value As Boolean)
            _isCacheable = value
        End Set
    End Property

    ''' <summary>
    ''' Zero until set. No range check is applied to values assigned later.
    ''' </summary>
    Private _cacheTimeout As TimeSpan = System.TimeSpan.Zero
    Public Overridable Overloads Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        ''' <summary>
        '''     <para>
        '''          If the Application and/or Page Output Cache Time (minutes) [configurable in the Web.config's 'Crystal_ImageCleaner' section]
        '''          are anything other than zero (0), then the cache timeout value is also calculated based on those settings.
        ''' 
        '''          Otherwise, the value is return as is.
        '''     </para>
        ''' </summary>
        ''' <value>A cache timeout value in TimeSpan format</value>
        ''' <returns>The current cache timeout value</returns>
        ''' 
        Get
            ' This is the same field as _cacheTimeout above, because VB identifiers are
            ' case-insensitive.
            Return _cacheTimeOut
        End Get
        Set(ByVal value As System.TimeSpan)
            _cacheTimeOut = value
        End Set
    End Property

    ''' <summary>
    ''' Off by default, so database logon details are not shared between users unless set here.
    ''' </summary>
    Private _shareDBLogonInfo As Boolean = False
    Public Overridable Overloads Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        ''' <summary>
        '''     <para>
        '''         By default, the CrystalReportViewer will disable caching if the report requires database login information.
        '''         
        '''         For Active Directory or situations where you are passing database connection information at runtime, 
        '''         you want to enable the report for caching and share the logon information across all users so that a cached 
        '''         copy can be used.
        '''     </para>
        ''' <remarks>Database Logon Information will be stripped out in the ReportDocument object.</remarks>
        ''' </summary>
        ''' <value>true if the Database Logon Info can be shared</value>
        ''' <returns>True if the Database Logon Information can be shared.</returns>
        ''' 
        Get
            Return _shareDBLogonInfo
        End Get
        Set(ByVal value As Boolean)
            _shareDBLogonInfo = value
        End Set
    End Property

#End Region

End Class
