Partial Public Class CompressedViewstate
    
    '''<summary>
    '''SimpleGrid1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SimpleGrid1 As Global.ViewStateStorageExamples.SimpleGrid
End Class
