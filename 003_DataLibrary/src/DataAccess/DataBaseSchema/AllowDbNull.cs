/*
 * Per-field lookup of whether a column allows database nulls, using the field index search from
 * BaseFieldMetadata. An unknown field or table yields false instead of throwing.
 */
namespace DataLibrary.DataAccess.DataBaseSchema
 {
 public class AllowDbNull : BaseFieldMetadata
  {
  internal AllowDbNull(TableMetadata metadata) : base(metadata)
   {
   }

  public bool this[string fieldName]
   {
   get
    {
    int Index = GetFieldIndex(fieldName);

    return Index < 0 ? false : m_Metadata.AllowDbNulls[Index];
    }
   }

  public bool this[string tableName , string fieldName]
   {
   get
    {
    TableMetadata dump;
    int Index = GetFieldIndex(tableName , fieldName , out dump);

    if (Index < 0)
     {
     return false;
     }
    else
     {
     return dump.AllowDbNulls[Index];
     }
    }
   }
  }
 }
