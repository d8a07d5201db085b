Namespace My.Resources

    ''' <summary>
    ''' The icons the designers name. The add-in's icon files are not in this repository, so each is
    ''' a blank (transparent) placeholder of its size.
    ''' </summary>
    Friend Module Resources

        ''' <summary>
        ''' Each initializer runs once, when the module is first used, so every read of a property
        ''' returns the same shared Bitmap; callers do not own these images, and disposing one would
        ''' leave later reads holding a disposed image.
        ''' </summary>
        Friend ReadOnly Property icons8_add_row_40 As Bitmap = New Bitmap(40, 40)
        Friend ReadOnly Property icons8_administrative_tools_48 As Bitmap = New Bitmap(48, 48)
        Friend ReadOnly Property icons8_cancel_16 As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property icons8_delete_row_40 As Bitmap = New Bitmap(40, 40)
        Friend ReadOnly Property icons8_edit_row_40 As Bitmap = New Bitmap(40, 40)
        Friend ReadOnly Property icons8_expand_arrow_24 As Bitmap = New Bitmap(24, 24)
        Friend ReadOnly Property icons8_grid_view_30 As Bitmap = New Bitmap(30, 30)
        Friend ReadOnly Property icons8_redo_48 As Bitmap = New Bitmap(48, 48)
        ''' <summary>
        ''' At 60 by 60 pixels this is the largest image here; Bitmap(width, height) creates it in
        ''' the 32-bit ARGB pixel format, so it has an alpha channel.
        ''' </summary>
        Friend ReadOnly Property icons8_refresh_60 As Bitmap = New Bitmap(60, 60)
        Friend ReadOnly Property icons8_select_row_50 As Bitmap = New Bitmap(50, 50)
        Friend ReadOnly Property icons8_sort_down_24 As Bitmap = New Bitmap(24, 24)
        Friend ReadOnly Property icons8_sort_up_24 As Bitmap = New Bitmap(24, 24)
        Friend ReadOnly Property icons8_table_48 As Bitmap = New Bitmap(48, 48)
        ''' <summary>
        ''' Its size of 48 by 48 pixels comes only from the constructor arguments, as with every
        ''' entry here.
        ''' </summary>
        Friend ReadOnly Property icons8_undo_481 As Bitmap = New Bitmap(48, 48)

    End Module

End Namespace
