''' <summary>
''' The codes the editor and the worksheet pass to a table object's RunToolsOption.
''' </summary>
Friend Enum mCtrlAction
    gridSelect = 100
    gridButton = 200
    comboList = 300
    beforeUpdate = 400
    beforeInsert = 500
    beforeListOpen = 600
    afterListOpen = 700
    colorList = 800
    blobButton = 900
    addNewAttachment = 910
    scanAddNewAttachment = 915
End Enum
