/*
 * Maps a row of __PROPERTIES, which holds an optional string value keyed by data source name and
 * property name. The Find extension in DataContext matches on both keys.
 */
using LinqToDB;
using LinqToDB.Configuration;
using LinqToDB.Mapping;
using System.ComponentModel.Design;
using System.Data.Common;
using System.Security;
using System.Security.Cryptography;
namespace SOLVEREX.Libraries.GenXToolsCommon.ORM {
  [TableAttribute(Name="__PROPERTIES")]
  public class Property
{
    [ColumnAttribute("VALUE", CanBeNull=true)]
    public string Value { get; set; } // varchar(-1)
    [ColumnAttribute("DATASOURCENAME", CanBeNull=false, IsPrimaryKey=true, PrimaryKeyOrder=0)]
    public string Datasourcename { get; set; } // varchar(-1)
    [ColumnAttribute("PROPERTY", CanBeNull=false, IsPrimaryKey=true, PrimaryKeyOrder=1)]
    public string Property1 { get; set; } // varchar(-1)
  }
}
