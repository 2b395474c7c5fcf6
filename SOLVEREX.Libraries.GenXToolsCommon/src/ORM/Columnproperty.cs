/*
 * Maps a row of __COLUMNPROPERTIES, which stores an optional string value for one named property
 * of one table column. The composite key is ordered table, column, property, and the DataContext
 * Find extension matches on all three.
 */
using LinqToDB;
using LinqToDB.Configuration;
using LinqToDB.Mapping;
using System.ComponentModel.Design;
using System.Data.Common;
using System.Security;
using System.Security.Cryptography;
namespace SOLVEREX.Libraries.GenXToolsCommon.ORM {
  [TableAttribute(Name="__COLUMNPROPERTIES")]
  public class Columnproperty
{
    /// <summary>
    /// This is the only nullable column, and it is not part of the key.
    /// </summary>
    [ColumnAttribute("VALUE", CanBeNull=true)]
    public string Value { get; set; } // varchar(-1)
    [ColumnAttribute("TABLENAME", CanBeNull=false, IsPrimaryKey=true, PrimaryKeyOrder=0)]
    public string Tablename { get; set; } // varchar(-1)
    [ColumnAttribute("COLUMNNAME", CanBeNull=false, IsPrimaryKey=true, PrimaryKeyOrder=1)]
    public string Columnname { get; set; } // varchar(-1)
    [ColumnAttribute("PROPERTY", CanBeNull=false, IsPrimaryKey=true, PrimaryKeyOrder=2)]
    public string Property { get; set; } // varchar(-1)
  }
}
