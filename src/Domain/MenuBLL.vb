Namespace Cylaza.Sysatro.CAS.Domain
    Public Class MenuBLL

        ''' <summary>
        ''' The menus of one module, app and menu group that the user has rights to in the
        ''' hospital, each group's rows together.
        ''' </summary>
        Public Function GetUserMenuData(hoCode As String, userCode As String, userName As String, moduleCode As String, appCode As String, menuGroupCode As String) As DataTable
            Return GetDataTable("SELECT MENUGROUP.MenuGroupId, MENUGROUP.MenuGroup, MENU.MenuId, MENU.MenuName, MENU.MenuUrl" &
                " FROM MENU JOIN MENUGROUP ON MENUGROUP.MenuGroupId = MENU.MenuGroupId" &
                " JOIN USERMENURIGHTS ON USERMENURIGHTS.MenuId = MENU.MenuId" &
                " WHERE USERMENURIGHTS.HO_CODE = @hoCode AND USERMENURIGHTS.UserCode = @userCode" &
                " AND MENU.ModuleCode = @moduleCode AND MENU.AppCode = @appCode AND MENU.MenuGroupCode = @menuGroupCode" &
                " ORDER BY MENUGROUP.MenuGroupId, MENU.MenuId",
                New MySqlParameter("@hoCode", hoCode), New MySqlParameter("@userCode", userCode),
                New MySqlParameter("@moduleCode", moduleCode), New MySqlParameter("@appCode", appCode),
                New MySqlParameter("@menuGroupCode", menuGroupCode))
        End Function
    End Class
End Namespace
