'------------------------------------------------------------------------------
' Strongly typed access to My.Resources (Resources.resx), in the form the resource generator writes.
'------------------------------------------------------------------------------

Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("allaBex.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property adddoc_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("adddoc_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property adddoc_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("adddoc_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrowline_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("arrowline_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bookmark_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bookmark_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bookmark_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bookmark_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cancel_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cancel_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cancel_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cancel_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property chisel_tip_marker_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("chisel_tip_marker_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property chisel_tip_marker_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("chisel_tip_marker_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property close_paint_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("close_paint_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property close_paint_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("close_paint_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property COLORPICKER_1() As String
            Get
                Return ResourceManager.GetString("COLORPICKER_1", Culture)
            End Get
        End Property

        Friend ReadOnly Property COLORPICKER_2() As String
            Get
                Return ResourceManager.GetString("COLORPICKER_2", Culture)
            End Get
        End Property

        Friend ReadOnly Property COLORPICKER_FILL() As String
            Get
                Return ResourceManager.GetString("COLORPICKER_FILL", Culture)
            End Get
        End Property

        Friend ReadOnly Property COLORPICKER_FILL_TITLE() As String
            Get
                Return ResourceManager.GetString("COLORPICKER_FILL_TITLE", Culture)
            End Get
        End Property

        Friend ReadOnly Property COLORPICKER_LINE() As String
            Get
                Return ResourceManager.GetString("COLORPICKER_LINE", Culture)
            End Get
        End Property

        Friend ReadOnly Property COLORPICKER_LINE_TITLE() As String
            Get
                Return ResourceManager.GetString("COLORPICKER_LINE_TITLE", Culture)
            End Get
        End Property

        Friend ReadOnly Property COLORPICKER_NOFILL() As String
            Get
                Return ResourceManager.GetString("COLORPICKER_NOFILL", Culture)
            End Get
        End Property

        Friend ReadOnly Property COLORPICKER_NOLINE() As String
            Get
                Return ResourceManager.GetString("COLORPICKER_NOLINE", Culture)
            End Get
        End Property

        Friend ReadOnly Property COLORPICKER_TEXT_TITLE() As String
            Get
                Return ResourceManager.GetString("COLORPICKER_TEXT_TITLE", Culture)
            End Get
        End Property

        Friend ReadOnly Property comments_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("comments_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property comments_26_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("comments_26_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cursor_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cursor_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cursor_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cursor_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property custom_stamp1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("custom_stamp1", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property custom_stamp1_sz() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("custom_stamp1_sz", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property custom_stamp1_sz_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("custom_stamp1_sz_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property custom_stamp2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("custom_stamp2", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property custom_stamp2_sz() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("custom_stamp2_sz", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property custom_stamp2_sz_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("custom_stamp2_sz_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property custom_stamp3() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("custom_stamp3", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property custom_stamp3_sz() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("custom_stamp3_sz", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property custom_stamp3_sz_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("custom_stamp3_sz_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property delete_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("delete_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property delete_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("delete_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ellipse_stroked_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ellipse_stroked_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property erase_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("erase_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property erase_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("erase_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FILLTER_ADD_DOC() As String
            Get
                Return ResourceManager.GetString("FILLTER_ADD_DOC", Culture)
            End Get
        End Property

        Friend ReadOnly Property fullscreen() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fullscreen", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fullscreen_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fullscreen_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property guest_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("guest_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property guest_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("guest_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HEAD_TITILE() As String
            Get
                Return ResourceManager.GetString("HEAD_TITILE", Culture)
            End Get
        End Property

        Friend ReadOnly Property httpstatus_green() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("httpstatus_green", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property httpstatus_green_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("httpstatus_green_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property httpstatus_red() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("httpstatus_red", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property httpstatus_red_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("httpstatus_red_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Icon10() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Icon10", Culture), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Icon11() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Icon11", Culture), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Icon2() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Icon2", Culture), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Icon3() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Icon3", Culture), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Icon4() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Icon4", Culture), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Icon7() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Icon7", Culture), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Icon9() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Icon9", Culture), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property icon_arrowmark() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icon_arrowmark", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icon_viewer_90() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icon_viewer_90", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icon_viewer_90_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icon_viewer_90_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LABEL_NORECV() As String
            Get
                Return ResourceManager.GetString("LABEL_NORECV", Culture)
            End Get
        End Property

        Friend ReadOnly Property LABEL_PAGE() As String
            Get
                Return ResourceManager.GetString("LABEL_PAGE", Culture)
            End Get
        End Property

        Friend ReadOnly Property LABEL_RECV() As String
            Get
                Return ResourceManager.GetString("LABEL_RECV", Culture)
            End Get
        End Property

        Friend ReadOnly Property LABEL_REGIST_MSG() As String
            Get
                Return ResourceManager.GetString("LABEL_REGIST_MSG", Culture)
            End Get
        End Property

        Friend ReadOnly Property LABEL_ROOM() As String
            Get
                Return ResourceManager.GetString("LABEL_ROOM", Culture)
            End Get
        End Property

        Friend ReadOnly Property left_circular_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("left_circular_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property left_circular_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("left_circular_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property line_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("line_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_change() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_change", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_change_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_change_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_close() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_close", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_close_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_close_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_help() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_help", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_help_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_help_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_latefile() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_latefile", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_latefile_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_latefile_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_logout() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_logout", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_logout_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_logout_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_new() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_new", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_new_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_new_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_open() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_open", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_open_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_open_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_option() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_option", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_option_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_option_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_preview() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_preview", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_preview_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_preview_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_print() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_print", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_print_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_print_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_related() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_related", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_related_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_related_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_responce() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_responce", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_responce_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_responce_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_save() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_save", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_save_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_save_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_synconly() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_synconly", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_synconly_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_synconly_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mini_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mini_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mini_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mini_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property minutes_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("minutes_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property minutes_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("minutes_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MINUTES_FONT() As String
            Get
                Return ResourceManager.GetString("MINUTES_FONT", Culture)
            End Get
        End Property

        Friend ReadOnly Property mouse_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mouse_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mouse_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mouse_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MSG_ADDDOC_SYNC() As String
            Get
                Return ResourceManager.GetString("MSG_ADDDOC_SYNC", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ALREADY_OPENED() As String
            Get
                Return ResourceManager.GetString("MSG_ALREADY_OPENED", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_AUTOCONFIG() As String
            Get
                Return ResourceManager.GetString("MSG_AUTOCONFIG", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_AUTOCONFIG_ERROR() As String
            Get
                Return ResourceManager.GetString("MSG_AUTOCONFIG_ERROR", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_AUTOCONFIG_URL() As String
            Get
                Return ResourceManager.GetString("MSG_AUTOCONFIG_URL", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CHANGE_MEETING() As String
            Get
                Return ResourceManager.GetString("MSG_CHANGE_MEETING", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CLEAR_TEXT() As String
            Get
                Return ResourceManager.GetString("MSG_CLEAR_TEXT", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CONF_DELALL() As String
            Get
                Return ResourceManager.GetString("MSG_CONF_DELALL", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CONF_PRINTBEFORE() As String
            Get
                Return ResourceManager.GetString("MSG_CONF_PRINTBEFORE", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CONF_PRINTBEFORE2() As String
            Get
                Return ResourceManager.GetString("MSG_CONF_PRINTBEFORE2", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CONF_RECOV() As String
            Get
                Return ResourceManager.GetString("MSG_CONF_RECOV", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CONF_SAVE() As String
            Get
                Return ResourceManager.GetString("MSG_CONF_SAVE", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CONFIG_ERROR() As String
            Get
                Return ResourceManager.GetString("MSG_CONFIG_ERROR", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CONFIG_RESTAERT_ENABLING() As String
            Get
                Return ResourceManager.GetString("MSG_CONFIG_RESTAERT_ENABLING", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CONNECTERR_CONFIGURL() As String
            Get
                Return ResourceManager.GetString("MSG_CONNECTERR_CONFIGURL", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COPYED_MINUTS() As String
            Get
                Return ResourceManager.GetString("MSG_COPYED_MINUTS", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DBCS_FILENAME_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_DBCS_FILENAME_ERR", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_ADD_BEFORE_SEND() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_ADD_BEFORE_SEND", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_ADD_MUST2() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_ADD_MUST2", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_CONCURENT_USER() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_CONCURENT_USER", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_EKIT() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_EKIT", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_EKITSERVER1() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_EKITSERVER1", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_FILE_NOTFOUND() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_FILE_NOTFOUND", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_FILEATT_EXT() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_FILEATT_EXT", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_FILEATT_NOTFOUND() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_FILEATT_NOTFOUND", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_FILEATT_REQFILENAME() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_FILEATT_REQFILENAME", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_FILEATT_SIZE() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_FILEATT_SIZE", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_INVALID_URL() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_INVALID_URL", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_INVALID_XML() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_INVALID_XML", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_LINK_PAGE() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_LINK_PAGE", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_LINK_URL() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_LINK_URL", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_LINK_URLREQ() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_LINK_URLREQ", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_LOGIN_PASSWORD() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_LOGIN_PASSWORD", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_MAXCHOSE() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_MAXCHOSE", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_NOPAINT_TOOL() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_NOPAINT_TOOL", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_NOPREVIEW() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_NOPREVIEW", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_NOTCOMPATIBLE() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_NOTCOMPATIBLE", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_NOTFOUND() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_NOTFOUND", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_NOTFOUND_FOLDER() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_NOTFOUND_FOLDER", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_PAINTTOOL() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_PAINTTOOL", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_PDFFOLDER() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_PDFFOLDER", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_PROXY_HTTP() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_PROXY_HTTP", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_PROXY_LOCALPORT() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_PROXY_LOCALPORT", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_PROXY_PORT() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_PROXY_PORT", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_PROXY_REQ() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_PROXY_REQ", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_QUERY() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_QUERY", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_SAVEFOLDER() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_SAVEFOLDER", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_SEND_FILE() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_SEND_FILE", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_SERVER1() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_SERVER1", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_SERVER2() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_SERVER2", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_SERVERSAVE() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_SERVERSAVE", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERROR_ATTDOCCOMMENT() As String
            Get
                Return ResourceManager.GetString("MSG_ERROR_ATTDOCCOMMENT", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERROR_CONFPASS() As String
            Get
                Return ResourceManager.GetString("MSG_ERROR_CONFPASS", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERROR_NOSELECT_ANNOTATIN() As String
            Get
                Return ResourceManager.GetString("MSG_ERROR_NOSELECT_ANNOTATIN", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERROR_PDFNAME() As String
            Get
                Return ResourceManager.GetString("MSG_ERROR_PDFNAME", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERROR_REQNEWPASS() As String
            Get
                Return ResourceManager.GetString("MSG_ERROR_REQNEWPASS", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERROR_WINDOWSLOGIN() As String
            Get
                Return ResourceManager.GetString("MSG_ERROR_WINDOWSLOGIN", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ESERVRER_REQ() As String
            Get
                Return ResourceManager.GetString("MSG_ESERVRER_REQ", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FILEATT_SEND_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_FILEATT_SEND_ERR", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_GETTING_FROM_SERVER() As String
            Get
                Return ResourceManager.GetString("MSG_GETTING_FROM_SERVER", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_INFO_NEWVERSION() As String
            Get
                Return ResourceManager.GetString("MSG_INFO_NEWVERSION", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_INPUT_ESC() As String
            Get
                Return ResourceManager.GetString("MSG_INPUT_ESC", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LIMITPERS() As String
            Get
                Return ResourceManager.GetString("MSG_LIMITPERS", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LOGIN_CONFIRM() As String
            Get
                Return ResourceManager.GetString("MSG_LOGIN_CONFIRM", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LOGIN_REQ() As String
            Get
                Return ResourceManager.GetString("MSG_LOGIN_REQ", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_MAX_REC() As String
            Get
                Return ResourceManager.GetString("MSG_MAX_REC", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_MUST_SAVE_MINUTS() As String
            Get
                Return ResourceManager.GetString("MSG_MUST_SAVE_MINUTS", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_MUTEX_ERROR() As String
            Get
                Return ResourceManager.GetString("MSG_MUTEX_ERROR", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NAME_REQ() As String
            Get
                Return ResourceManager.GetString("MSG_NAME_REQ", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NO_REL_COURSE() As String
            Get
                Return ResourceManager.GetString("MSG_NO_REL_COURSE", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NOCOURSE() As String
            Get
                Return ResourceManager.GetString("MSG_NOCOURSE", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NODOCUMENT() As String
            Get
                Return ResourceManager.GetString("MSG_NODOCUMENT", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NOEKIT() As String
            Get
                Return ResourceManager.GetString("MSG_NOEKIT", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NOLOGIN_RECVMSG() As String
            Get
                Return ResourceManager.GetString("MSG_NOLOGIN_RECVMSG", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NORECV() As String
            Get
                Return ResourceManager.GetString("MSG_NORECV", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NOTESIZE_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_NOTESIZE_ERR", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_OABOARD() As String
            Get
                Return ResourceManager.GetString("MSG_OABOARD", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PAGE() As String
            Get
                Return ResourceManager.GetString("MSG_PAGE", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PAGENO_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_PAGENO_ERR", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PAGENO_INVALID() As String
            Get
                Return ResourceManager.GetString("MSG_PAGENO_INVALID", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PASSWORD() As String
            Get
                Return ResourceManager.GetString("MSG_PASSWORD", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PASSWORD_REQ() As String
            Get
                Return ResourceManager.GetString("MSG_PASSWORD_REQ", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDF_DOWNLOAD1() As String
            Get
                Return ResourceManager.GetString("MSG_PDF_DOWNLOAD1", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDF_DOWNLOAD2() As String
            Get
                Return ResourceManager.GetString("MSG_PDF_DOWNLOAD2", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDF_SAVE_COMMENTERR() As String
            Get
                Return ResourceManager.GetString("MSG_PDF_SAVE_COMMENTERR", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG17() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG17", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFDailog_MSG19() As String
            Get
                Return ResourceManager.GetString("MSG_PDFDailog_MSG19", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PDFNOTFOUND() As String
            Get
                Return ResourceManager.GetString("MSG_PDFNOTFOUND", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PIC() As String
            Get
                Return ResourceManager.GetString("MSG_PIC", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PRINT_ALL() As String
            Get
                Return ResourceManager.GetString("MSG_PRINT_ALL", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PRINT_EXEC() As String
            Get
                Return ResourceManager.GetString("MSG_PRINT_EXEC", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PRINTVIEW_EXEC() As String
            Get
                Return ResourceManager.GetString("MSG_PRINTVIEW_EXEC", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PROCESS_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_PROCESS_ERR", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_RECV() As String
            Get
                Return ResourceManager.GetString("MSG_RECV", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_RECV_CONFIRM() As String
            Get
                Return ResourceManager.GetString("MSG_RECV_CONFIRM", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_REQ_CHOSE() As String
            Get
                Return ResourceManager.GetString("MSG_REQ_CHOSE", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_REQ_SELECTCUST() As String
            Get
                Return ResourceManager.GetString("MSG_REQ_SELECTCUST", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SEND_ALL() As String
            Get
                Return ResourceManager.GetString("MSG_SEND_ALL", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SEND_GROUP() As String
            Get
                Return ResourceManager.GetString("MSG_SEND_GROUP", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SENDERROR() As String
            Get
                Return ResourceManager.GetString("MSG_SENDERROR", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SENT_PICTURE() As String
            Get
                Return ResourceManager.GetString("MSG_SENT_PICTURE", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SENT_POINTER() As String
            Get
                Return ResourceManager.GetString("MSG_SENT_POINTER", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SENT_VIDEOFILE() As String
            Get
                Return ResourceManager.GetString("MSG_SENT_VIDEOFILE", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SETTING_ERR_SERVER() As String
            Get
                Return ResourceManager.GetString("MSG_SETTING_ERR_SERVER", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SHARED_MINUTS_CONFIRM() As String
            Get
                Return ResourceManager.GetString("MSG_SHARED_MINUTS_CONFIRM", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SPACE_FILENAME_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_SPACE_FILENAME_ERR", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SYNC() As String
            Get
                Return ResourceManager.GetString("MSG_SYNC", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SYNC_MEETING() As String
            Get
                Return ResourceManager.GetString("MSG_SYNC_MEETING", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_TITLE_REQ() As String
            Get
                Return ResourceManager.GetString("MSG_TITLE_REQ", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_VNCADMIN() As String
            Get
                Return ResourceManager.GetString("MSG_VNCADMIN", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_VNCUSER() As String
            Get
                Return ResourceManager.GetString("MSG_VNCUSER", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_WRN_MAC50BYTE() As String
            Get
                Return ResourceManager.GetString("MSG_WRN_MAC50BYTE", Culture)
            End Get
        End Property

        Friend ReadOnly Property MSG_XMLOPEN_ERROR() As String
            Get
                Return ResourceManager.GetString("MSG_XMLOPEN_ERROR", Culture)
            End Get
        End Property

        Friend ReadOnly Property oaboard_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("oaboard_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property oaboard_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("oaboard_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OPENDIALOG1() As String
            Get
                Return ResourceManager.GetString("OPENDIALOG1", Culture)
            End Get
        End Property

        Friend ReadOnly Property OPENDIALOG1_FILLTER() As String
            Get
                Return ResourceManager.GetString("OPENDIALOG1_FILLTER", Culture)
            End Get
        End Property

        Friend ReadOnly Property OPENDIALOG2() As String
            Get
                Return ResourceManager.GetString("OPENDIALOG2", Culture)
            End Get
        End Property

        Friend ReadOnly Property OPENDIALOG2_FILLTER() As String
            Get
                Return ResourceManager.GetString("OPENDIALOG2_FILLTER", Culture)
            End Get
        End Property

        Friend ReadOnly Property page2_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("page2_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property page2_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("page2_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pageheight_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pageheight_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pageheight_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pageheight_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pagenew_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pagenew_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pagenew_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pagenew_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pageshare_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pageshare_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pageshare_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pageshare_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pagewidth_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pagewidth_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pagewidth_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pagewidth_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property paint_palette_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("paint_palette_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property paint_palette_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("paint_palette_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pencil_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pencil_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pencil_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pencil_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pentab_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pentab_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pentab_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pentab_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property person() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("person", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property persontow() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("persontow", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property persontwo_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("persontwo_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picture_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("picture_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picture_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("picture_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pointer_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Pointer_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pointer_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Pointer_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pointing() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Pointing", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PRINT_FONT() As String
            Get
                Return ResourceManager.GetString("PRINT_FONT", Culture)
            End Get
        End Property

        Friend ReadOnly Property rectangle_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("rectangle_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property rectangle_stroked_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("rectangle_stroked_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property responce_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("responce_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property responce_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("responce_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property restore_window_w_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("restore_window_w_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property result_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("result_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property result_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("result_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property right_circular_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("right_circular_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property right_circular_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("right_circular_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("save_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("save_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save_off() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("save_off", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save_off_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("save_off_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SAVEDIALOG1() As String
            Get
                Return ResourceManager.GetString("SAVEDIALOG1", Culture)
            End Get
        End Property

        Friend ReadOnly Property sinchronize_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sinchronize_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sinchronize_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sinchronize_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sinchronize_main_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sinchronize_main_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sinchronize_main_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sinchronize_main_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property splashflat_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("splashflat_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property stamp_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("stamp_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property stamp_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("stamp_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property STATUS_CLEAR() As String
            Get
                Return ResourceManager.GetString("STATUS_CLEAR", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_CLIPBOARD_COPY() As String
            Get
                Return ResourceManager.GetString("STATUS_CLIPBOARD_COPY", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_COMMENT_LIST() As String
            Get
                Return ResourceManager.GetString("STATUS_COMMENT_LIST", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_DOCOPEN() As String
            Get
                Return ResourceManager.GetString("STATUS_DOCOPEN", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_ERR_NOSERVER() As String
            Get
                Return ResourceManager.GetString("STATUS_ERR_NOSERVER", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_HSCROLL() As String
            Get
                Return ResourceManager.GetString("STATUS_HSCROLL", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_OPEN() As String
            Get
                Return ResourceManager.GetString("STATUS_OPEN", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_OPEN_EKIT() As String
            Get
                Return ResourceManager.GetString("STATUS_OPEN_EKIT", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_OPEN_EKIT2() As String
            Get
                Return ResourceManager.GetString("STATUS_OPEN_EKIT2", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_PRINT() As String
            Get
                Return ResourceManager.GetString("STATUS_PRINT", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_RECOV() As String
            Get
                Return ResourceManager.GetString("STATUS_RECOV", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_REMOTE_ACTION() As String
            Get
                Return ResourceManager.GetString("STATUS_REMOTE_ACTION", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_REMOTE_INVALID() As String
            Get
                Return ResourceManager.GetString("STATUS_REMOTE_INVALID", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_REQ_CUST() As String
            Get
                Return ResourceManager.GetString("STATUS_REQ_CUST", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SAVED() As String
            Get
                Return ResourceManager.GetString("STATUS_SAVED", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SAVED_MEETING() As String
            Get
                Return ResourceManager.GetString("STATUS_SAVED_MEETING", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SEND_ELLIPSE() As String
            Get
                Return ResourceManager.GetString("STATUS_SEND_ELLIPSE", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SEND_FILEATT() As String
            Get
                Return ResourceManager.GetString("STATUS_SEND_FILEATT", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SEND_FREETEXT() As String
            Get
                Return ResourceManager.GetString("STATUS_SEND_FREETEXT", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SEND_HEIGHLIGHT() As String
            Get
                Return ResourceManager.GetString("STATUS_SEND_HEIGHLIGHT", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SEND_LINE() As String
            Get
                Return ResourceManager.GetString("STATUS_SEND_LINE", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SEND_LINK() As String
            Get
                Return ResourceManager.GetString("STATUS_SEND_LINK", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SEND_NOTE() As String
            Get
                Return ResourceManager.GetString("STATUS_SEND_NOTE", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SEND_PEN() As String
            Get
                Return ResourceManager.GetString("STATUS_SEND_PEN", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SEND_PICTURE() As String
            Get
                Return ResourceManager.GetString("STATUS_SEND_PICTURE", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SEND_SQUIGGLY() As String
            Get
                Return ResourceManager.GetString("STATUS_SEND_SQUIGGLY", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SEND_STAMP() As String
            Get
                Return ResourceManager.GetString("STATUS_SEND_STAMP", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SEND_STRIKE() As String
            Get
                Return ResourceManager.GetString("STATUS_SEND_STRIKE", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SEND_TEXT() As String
            Get
                Return ResourceManager.GetString("STATUS_SEND_TEXT", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SEND_UNDERLINE() As String
            Get
                Return ResourceManager.GetString("STATUS_SEND_UNDERLINE", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SEND_VIDEO() As String
            Get
                Return ResourceManager.GetString("STATUS_SEND_VIDEO", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SENT_RECTANGLE() As String
            Get
                Return ResourceManager.GetString("STATUS_SENT_RECTANGLE", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_VSCROLL() As String
            Get
                Return ResourceManager.GetString("STATUS_VSCROLL", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_WORKEDIT() As String
            Get
                Return ResourceManager.GetString("STATUS_WORKEDIT", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_WORKFREETEXT() As String
            Get
                Return ResourceManager.GetString("STATUS_WORKFREETEXT", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_WORKSELECT() As String
            Get
                Return ResourceManager.GetString("STATUS_WORKSELECT", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_WORKSTAMP() As String
            Get
                Return ResourceManager.GetString("STATUS_WORKSTAMP", Culture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_WORKTEXT() As String
            Get
                Return ResourceManager.GetString("STATUS_WORKTEXT", Culture)
            End Get
        End Property

        Friend ReadOnly Property text_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("text_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property text_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("text_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TEXT_ADMIN_TAB() As String
            Get
                Return ResourceManager.GetString("TEXT_ADMIN_TAB", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_ANSWER() As String
            Get
                Return ResourceManager.GetString("TEXT_ANSWER", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_ASSIGN() As String
            Get
                Return ResourceManager.GetString("TEXT_ASSIGN", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_ATTENDEE() As String
            Get
                Return ResourceManager.GetString("TEXT_ATTENDEE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_ATTIMG_FILE() As String
            Get
                Return ResourceManager.GetString("TEXT_ATTIMG_FILE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_COMM_SERVER() As String
            Get
                Return ResourceManager.GetString("TEXT_COMM_SERVER", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_COMPLETEDBY() As String
            Get
                Return ResourceManager.GetString("TEXT_COMPLETEDBY", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_CURENCY() As String
            Get
                Return ResourceManager.GetString("TEXT_CURENCY", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_DATETIME() As String
            Get
                Return ResourceManager.GetString("TEXT_DATETIME", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_DESCRIPTION() As String
            Get
                Return ResourceManager.GetString("TEXT_DESCRIPTION", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_DUEDATE() As String
            Get
                Return ResourceManager.GetString("TEXT_DUEDATE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_FILE_ATT3() As String
            Get
                Return ResourceManager.GetString("TEXT_FILE_ATT3", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_FREETEXT() As String
            Get
                Return ResourceManager.GetString("TEXT_FREETEXT", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_FROM() As String
            Get
                Return ResourceManager.GetString("TEXT_FROM", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_HAED_ELAPSE() As String
            Get
                Return ResourceManager.GetString("TEXT_HAED_ELAPSE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_HEAD_COST() As String
            Get
                Return ResourceManager.GetString("TEXT_HEAD_COST", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_LESSON() As String
            Get
                Return ResourceManager.GetString("TEXT_LESSON", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_LINK() As String
            Get
                Return ResourceManager.GetString("TEXT_LINK", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_LOCAL() As String
            Get
                Return ResourceManager.GetString("TEXT_LOCAL", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_MARK() As String
            Get
                Return ResourceManager.GetString("TEXT_MARK", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_MARK_FILL() As String
            Get
                Return ResourceManager.GetString("TEXT_MARK_FILL", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_MEETING() As String
            Get
                Return ResourceManager.GetString("TEXT_MEETING", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_MENU_RELOAD() As String
            Get
                Return ResourceManager.GetString("TEXT_MENU_RELOAD", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_MENU_RESPONSE() As String
            Get
                Return ResourceManager.GetString("TEXT_MENU_RESPONSE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_MINUTS() As String
            Get
                Return ResourceManager.GetString("TEXT_MINUTS", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_MINUTS_1() As String
            Get
                Return ResourceManager.GetString("TEXT_MINUTS_1", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_MINUTS_2() As String
            Get
                Return ResourceManager.GetString("TEXT_MINUTS_2", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_MINUTS_3() As String
            Get
                Return ResourceManager.GetString("TEXT_MINUTS_3", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_MINUTS_4() As String
            Get
                Return ResourceManager.GetString("TEXT_MINUTS_4", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_MINUTS_SHARE() As String
            Get
                Return ResourceManager.GetString("TEXT_MINUTS_SHARE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_MINUTS_TITLE() As String
            Get
                Return ResourceManager.GetString("TEXT_MINUTS_TITLE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_NOCAT() As String
            Get
                Return ResourceManager.GetString("TEXT_NOCAT", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_NONE() As String
            Get
                Return ResourceManager.GetString("TEXT_NONE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_OVERTIME() As String
            Get
                Return ResourceManager.GetString("TEXT_OVERTIME", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_PAGE() As String
            Get
                Return ResourceManager.GetString("TEXT_PAGE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_PAGECHANGE() As String
            Get
                Return ResourceManager.GetString("TEXT_PAGECHANGE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_PAGENO() As String
            Get
                Return ResourceManager.GetString("TEXT_PAGENO", Culture)
            End Get
        End Property

        Friend ReadOnly Property text_paint_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("text_paint_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property text_paint_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("text_paint_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TEXT_PAINT_IMAGEFILE() As String
            Get
                Return ResourceManager.GetString("TEXT_PAINT_IMAGEFILE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_PASTDAY() As String
            Get
                Return ResourceManager.GetString("TEXT_PASTDAY", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_PEPOLE() As String
            Get
                Return ResourceManager.GetString("TEXT_PEPOLE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_PICTURE() As String
            Get
                Return ResourceManager.GetString("TEXT_PICTURE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_PLACE() As String
            Get
                Return ResourceManager.GetString("TEXT_PLACE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_READ_CD() As String
            Get
                Return ResourceManager.GetString("TEXT_READ_CD", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_READ_FILE() As String
            Get
                Return ResourceManager.GetString("TEXT_READ_FILE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_RECORDER() As String
            Get
                Return ResourceManager.GetString("TEXT_RECORDER", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_RECV() As String
            Get
                Return ResourceManager.GetString("TEXT_RECV", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_REPLY() As String
            Get
                Return ResourceManager.GetString("TEXT_REPLY", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_RESPONSE() As String
            Get
                Return ResourceManager.GetString("TEXT_RESPONSE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_RESPONSE_HISTORY() As String
            Get
                Return ResourceManager.GetString("TEXT_RESPONSE_HISTORY", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_RESPONSE_NG() As String
            Get
                Return ResourceManager.GetString("TEXT_RESPONSE_NG", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_RESPONSE_OK() As String
            Get
                Return ResourceManager.GetString("TEXT_RESPONSE_OK", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_RESPONSE_WIZARD() As String
            Get
                Return ResourceManager.GetString("TEXT_RESPONSE_WIZARD", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_RESULT_GRAPH() As String
            Get
                Return ResourceManager.GetString("TEXT_RESULT_GRAPH", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_SELECT_QUIZ() As String
            Get
                Return ResourceManager.GetString("TEXT_SELECT_QUIZ", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_SELECT_QUIZ_FILLTER() As String
            Get
                Return ResourceManager.GetString("TEXT_SELECT_QUIZ_FILLTER", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_SELECT_QUIZFILE() As String
            Get
                Return ResourceManager.GetString("TEXT_SELECT_QUIZFILE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_SELECT_QUIZFILE_FILLTER() As String
            Get
                Return ResourceManager.GetString("TEXT_SELECT_QUIZFILE_FILLTER", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_SEND_ANNOTATION() As String
            Get
                Return ResourceManager.GetString("TEXT_SEND_ANNOTATION", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_SEND_REPLY_MSG() As String
            Get
                Return ResourceManager.GetString("TEXT_SEND_REPLY_MSG", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_SHAREDWHITEBOARD() As String
            Get
                Return ResourceManager.GetString("TEXT_SHAREDWHITEBOARD", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_STAMP1() As String
            Get
                Return ResourceManager.GetString("TEXT_STAMP1", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_STAMP2() As String
            Get
                Return ResourceManager.GetString("TEXT_STAMP2", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_STAMP3() As String
            Get
                Return ResourceManager.GetString("TEXT_STAMP3", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_STARTDATE() As String
            Get
                Return ResourceManager.GetString("TEXT_STARTDATE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_STICKY_SUBJECT() As String
            Get
                Return ResourceManager.GetString("TEXT_STICKY_SUBJECT", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_TODAY() As String
            Get
                Return ResourceManager.GetString("TEXT_TODAY", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_VIDEOFILE() As String
            Get
                Return ResourceManager.GetString("TEXT_VIDEOFILE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_VOTEINIT() As String
            Get
                Return ResourceManager.GetString("TEXT_VOTEINIT", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_VOTENO() As String
            Get
                Return ResourceManager.GetString("TEXT_VOTENO", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_VOTEYES() As String
            Get
                Return ResourceManager.GetString("TEXT_VOTEYES", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_WEEKDAY() As String
            Get
                Return ResourceManager.GetString("TEXT_WEEKDAY", Culture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_WHITEBOARD() As String
            Get
                Return ResourceManager.GetString("TEXT_WHITEBOARD", Culture)
            End Get
        End Property

        Friend ReadOnly Property textselect() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("textselect", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property textselect_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("textselect_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TITLE() As String
            Get
                Return ResourceManager.GetString("TITLE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_ACTION_MEETING() As String
            Get
                Return ResourceManager.GetString("TITLE_ACTION_MEETING", Culture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_ADD_DOC() As String
            Get
                Return ResourceManager.GetString("TITLE_ADD_DOC", Culture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_COMMENT_LIST() As String
            Get
                Return ResourceManager.GetString("TITLE_COMMENT_LIST", Culture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_DOWN_SELECT() As String
            Get
                Return ResourceManager.GetString("TITLE_DOWN_SELECT", Culture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_EKIT_SELECT() As String
            Get
                Return ResourceManager.GetString("TITLE_EKIT_SELECT", Culture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_FILEATT() As String
            Get
                Return ResourceManager.GetString("TITLE_FILEATT", Culture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_REF() As String
            Get
                Return ResourceManager.GetString("TITLE_REF", Culture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_SAVE_FILE() As String
            Get
                Return ResourceManager.GetString("TITLE_SAVE_FILE", Culture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_STARTPAGE() As String
            Get
                Return ResourceManager.GetString("TITLE_STARTPAGE", Culture)
            End Get
        End Property

        Friend ReadOnly Property vote_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("vote_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property vote_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("vote_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property w_left_round_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("w_left_round_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property w_left_round_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("w_left_round_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property whole_hand_26() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("whole_hand_26", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property whole_hand_26_15() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("whole_hand_26_15", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
