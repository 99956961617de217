Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The project's string resources (PDAL pipelines, gdal arguments, page templates and readme texts).
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("GalbeVel.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property LiDAR_Sources() As String
            Get
                Return ResourceManager.GetString("LiDAR_Sources", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property cdp_addpc_16_html() As String
            Get
                Return ResourceManager.GetString("cdp_addpc_16_html", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property cdp_base_16_html() As String
            Get
                Return ResourceManager.GetString("cdp_base_16_html", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property credits() As String
            Get
                Return ResourceManager.GetString("credits", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property freesoftwareoffer() As String
            Get
                Return ResourceManager.GetString("freesoftwareoffer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property gdal_contour() As String
            Get
                Return ResourceManager.GetString("gdal_contour", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property gdal_contour_dxf() As String
            Get
                Return ResourceManager.GetString("gdal_contour_dxf", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property hotspot_ini() As String
            Get
                Return ResourceManager.GetString("hotspot_ini", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ixtavik_eula() As String
            Get
                Return ResourceManager.GetString("ixtavik_eula", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_all_laz() As String
            Get
                Return ResourceManager.GetString("pdal_all_laz", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_all_laz_grid() As String
            Get
                Return ResourceManager.GetString("pdal_all_laz_grid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_all_lazgrnd() As String
            Get
                Return ResourceManager.GetString("pdal_all_lazgrnd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_all_lazgrnd_grid() As String
            Get
                Return ResourceManager.GetString("pdal_all_lazgrnd_grid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_all_lazgrnd_smrf() As String
            Get
                Return ResourceManager.GetString("pdal_all_lazgrnd_smrf", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_all_lazgrnd_smrf_grid() As String
            Get
                Return ResourceManager.GetString("pdal_all_lazgrnd_smrf_grid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_all_txt() As String
            Get
                Return ResourceManager.GetString("pdal_all_txt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_all_txt_grid() As String
            Get
                Return ResourceManager.GetString("pdal_all_txt_grid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_all_txtgrnd() As String
            Get
                Return ResourceManager.GetString("pdal_all_txtgrnd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_all_txtgrnd_grid() As String
            Get
                Return ResourceManager.GetString("pdal_all_txtgrnd_grid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_all_txtgrnd_smrf() As String
            Get
                Return ResourceManager.GetString("pdal_all_txtgrnd_smrf", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_all_txtgrnd_smrf_grid() As String
            Get
                Return ResourceManager.GetString("pdal_all_txtgrnd_smrf_grid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_buildings() As String
            Get
                Return ResourceManager.GetString("pdal_buildings", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_colorize() As String
            Get
                Return ResourceManager.GetString("pdal_colorize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_colorize_filter7() As String
            Get
                Return ResourceManager.GetString("pdal_colorize_filter7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_dem() As String
            Get
                Return ResourceManager.GetString("pdal_dem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_dem_radius() As String
            Get
                Return ResourceManager.GetString("pdal_dem_radius", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_divide() As String
            Get
                Return ResourceManager.GetString("pdal_divide", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_dtm() As String
            Get
                Return ResourceManager.GetString("pdal_dtm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_estimaterank_2() As String
            Get
                Return ResourceManager.GetString("pdal_estimaterank_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_extract_laz() As String
            Get
                Return ResourceManager.GetString("pdal_extract_laz", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_extract_laz_grid() As String
            Get
                Return ResourceManager.GetString("pdal_extract_laz_grid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_extract_lazgrnd() As String
            Get
                Return ResourceManager.GetString("pdal_extract_lazgrnd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_extract_lazgrnd_grid() As String
            Get
                Return ResourceManager.GetString("pdal_extract_lazgrnd_grid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_extract_lazgrnd_smrf() As String
            Get
                Return ResourceManager.GetString("pdal_extract_lazgrnd_smrf", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_extract_lazgrnd_smrf_grid() As String
            Get
                Return ResourceManager.GetString("pdal_extract_lazgrnd_smrf_grid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_extract_txt() As String
            Get
                Return ResourceManager.GetString("pdal_extract_txt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_extract_txt_bounds() As String
            Get
                Return ResourceManager.GetString("pdal_extract_txt_bounds", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_extract_txt_grid() As String
            Get
                Return ResourceManager.GetString("pdal_extract_txt_grid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_extract_txtgrnd() As String
            Get
                Return ResourceManager.GetString("pdal_extract_txtgrnd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_extract_txtgrnd_grid() As String
            Get
                Return ResourceManager.GetString("pdal_extract_txtgrnd_grid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_extract_txtgrnd_smrf() As String
            Get
                Return ResourceManager.GetString("pdal_extract_txtgrnd_smrf", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_extract_txtgrnd_smrf_grid() As String
            Get
                Return ResourceManager.GetString("pdal_extract_txtgrnd_smrf_grid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_extract_txtrgb() As String
            Get
                Return ResourceManager.GetString("pdal_extract_txtrgb", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_filter_chip() As String
            Get
                Return ResourceManager.GetString("pdal_filter_chip", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_filter_decimate() As String
            Get
                Return ResourceManager.GetString("pdal_filter_decimate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_filter_grid() As String
            Get
                Return ResourceManager.GetString("pdal_filter_grid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_filter_ground() As String
            Get
                Return ResourceManager.GetString("pdal_filter_ground", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_filter_split() As String
            Get
                Return ResourceManager.GetString("pdal_filter_split", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_hag() As String
            Get
                Return ResourceManager.GetString("pdal_hag", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_hag_classfirst() As String
            Get
                Return ResourceManager.GetString("pdal_hag_classfirst", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_img_txt() As String
            Get
                Return ResourceManager.GetString("pdal_img_txt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_laz_ply_greedy() As String
            Get
                Return ResourceManager.GetString("pdal_laz_ply_greedy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_merge_las() As String
            Get
                Return ResourceManager.GetString("pdal_merge_las", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_radialdensity() As String
            Get
                Return ResourceManager.GetString("pdal_radialdensity", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_reproject() As String
            Get
                Return ResourceManager.GetString("pdal_reproject", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_reproject_txt() As String
            Get
                Return ResourceManager.GetString("pdal_reproject_txt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_reproject_txt2() As String
            Get
                Return ResourceManager.GetString("pdal_reproject_txt2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_smrf() As String
            Get
                Return ResourceManager.GetString("pdal_smrf", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_smrf_classify() As String
            Get
                Return ResourceManager.GetString("pdal_smrf_classify", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdal_stats() As String
            Get
                Return ResourceManager.GetString("pdal_stats", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property updates() As String
            Get
                Return ResourceManager.GetString("updates", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
