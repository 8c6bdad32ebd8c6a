Namespace LightSwitchApplication
    Public Class ApplicationDataService

        ''' <summary>
        ''' Drawings, orders and customers each have their own delete permission, separate from the
        ''' general CanDelete used for work sheets and their lines. Holding CanDelete alone does not
        ''' allow deleting these.
        ''' </summary>
        Private Sub Drawings_CanDelete(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false. 
            result = Application.User.HasPermission(Permissions.CanDeleteDrawings)
        End Sub

        Private Sub Drawings_CanInsert(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false. 
            result = Application.User.HasPermission(Permissions.CanEdit)
        End Sub

        Private Sub Drawings_CanUpdate(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false. 
            result = Application.User.HasPermission(Permissions.CanEdit)
        End Sub

        Private Sub Drawings_CanRead(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false.
            result = Application.User.HasPermission(Permissions.CanView)
        End Sub

        ''' <summary>
        ''' Work sheets and their detail lines share the general CanDelete permission, so a user who
        ''' may delete one may also delete the other.
        ''' </summary>
        Private Sub Greensheets_CanDelete(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false. 
            result = Application.User.HasPermission(Permissions.CanDelete)
        End Sub

        Private Sub Greensheets_CanInsert(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false. 
            result = Application.User.HasPermission(Permissions.CanEdit)
        End Sub

        Private Sub Greensheets_CanUpdate(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false. 
            result = Application.User.HasPermission(Permissions.CanEdit)
        End Sub

        Private Sub Greensheets_CanRead(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false. 
            result = Application.User.HasPermission(Permissions.CanView)
        End Sub

        ''' <summary>
        ''' Deleting an order needs CanDeleteOrders, so CanEdit lets a user add and change orders
        ''' but not remove them.
        ''' </summary>
        Private Sub Order_CanDelete(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false. 
            result = Application.User.HasPermission(Permissions.CanDeleteOrders)
        End Sub

        Private Sub Order_CanInsert(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false. 
            result = Application.User.HasPermission(Permissions.CanEdit)
        End Sub

        Private Sub Order_CanUpdate(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false. 
            result = Application.User.HasPermission(Permissions.CanEdit)
        End Sub

        Private Sub Order_CanRead(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false. 
            result = Application.User.HasPermission(Permissions.CanView)
        End Sub

        Private Sub GreensheetDetails_CanDelete(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false. 
            result = Application.User.HasPermission(Permissions.CanDelete)
        End Sub

        Private Sub GreensheetDetails_CanInsert(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false. 
            result = Application.User.HasPermission(Permissions.CanEdit)
        End Sub

        Private Sub GreensheetDetails_CanRead(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false. 
            result = Application.User.HasPermission(Permissions.CanView)
        End Sub

        Private Sub GreensheetDetails_CanUpdate(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false. 
            result = Application.User.HasPermission(Permissions.CanEdit)
        End Sub

        Private Sub CustomerList_CanDelete(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false. 
            result = Application.User.HasPermission(Permissions.CanDeleteCustomer)
        End Sub

        ''' <summary>
        ''' Customers use CanEditCustomer rather than CanEdit, so the general edit permission does
        ''' not cover adding customers. Insert and update are both checked against this same
        ''' permission.
        ''' </summary>
        Private Sub CustomerList_CanInsert(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false. 
            result = Application.User.HasPermission(Permissions.CanEditCustomer)
        End Sub

        ''' <summary>
        ''' Reading customers needs only the general CanView, unlike the customer-specific edit and
        ''' delete checks.
        ''' </summary>
        Private Sub CustomerList_CanRead(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false. 
            result = Application.User.HasPermission(Permissions.CanView)
        End Sub

        ''' <summary>
        ''' This matches the insert check, so a user can add customers only if they can also change
        ''' them.
        ''' </summary>
        Private Sub CustomerList_CanUpdate(ByRef result As Boolean)
            ' Set result to true to allow the operation; otherwise, set it to false. 
            result = Application.User.HasPermission(Permissions.CanEditCustomer)
        End Sub

    End Class

End Namespace
