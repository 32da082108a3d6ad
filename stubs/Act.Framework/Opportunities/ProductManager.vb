' Stand-in for the host's product manager (ActFramework.Products): the product catalogue of the
' stand-in database (TBL_PRODUCT) and the opportunities' product lines (TBL_PRODUCTSERVICE).
Namespace Act.Framework.Opportunities
    Public Class ProductManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>The product lines of opportunities, kept as a custom table of the database.</summary>
        Public ReadOnly Property OpportunityProductManager As CustomEntities.CustomSubEntityManager(Of OpportunityProduct)
            Get
                Return New CustomEntities.CustomSubEntityManager(Of OpportunityProduct)(Framework, New CustomEntities.CustomEntityDescriptor("OPPORTUNITY_PRODUCT", "Opportunity Product", "TBL_PRODUCTSERVICE"))
            End Get
        End Property

        ''' <summary>The catalogue's products.</summary>
        Public Function GetProducts() As ProductList
            Return New ProductList(Framework.Store.Table("TBL_PRODUCT").Rows.Cast(Of DataRow)().Where(Function(r) r.RowState <> DataRowState.Deleted).Select(Function(r) New Product(Framework, r)))
        End Function

        ''' <summary>The catalogue's product with this name; Nothing when none.</summary>
        Public Function GetProductByName(ByVal name As String) As Product
            Dim row = Framework.Store.Table("TBL_PRODUCT").Rows.Cast(Of DataRow)().FirstOrDefault(Function(r) String.Equals(r("NAME").ToString(), name, StringComparison.OrdinalIgnoreCase))
            Return If(row Is Nothing, Nothing, New Product(Framework, row))
        End Function

        ''' <summary>The fields of the products whose type is one of the types (every field when none are given).</summary>
        Public Function GetFieldDescriptors(ByVal ParamArray types As Database.FieldDataType()) As ComponentModel.DBFieldDescriptor()
            Return Framework.Store.FieldsOf("TBL_PRODUCT", types).ToArray()
        End Function

        ''' <summary>The product field with this name ("TABLE.COLUMN") or display name; Nothing when none.</summary>
        Public Function GetFieldDescriptor(ByVal name As String) As ComponentModel.DBFieldDescriptor
            Dim fd = Framework.Store.Field(name)
            Return If(fd Is Nothing OrElse fd.TableName <> "TBL_PRODUCT", Nothing, fd)
        End Function

        ''' <summary>The fields of the opportunities' product lines (TBL_PRODUCTSERVICE), under the table name
        ''' TBL_OPPORTUNITY_PRODUCT, which the callers of this list read.</summary>
        Public Function GetOpportunityProductFieldDescriptors() As ComponentModel.DBFieldDescriptor()
            Return Framework.Store.FieldsOf("TBL_PRODUCTSERVICE", Nothing).Select(Function(f) New ComponentModel.DBFieldDescriptor("TBL_OPPORTUNITY_PRODUCT", f.ColumnName, f.DisplayName, f.FieldType, f.PickListName) With {.Size = f.Size}).ToArray()
        End Function
    End Class
End Namespace
