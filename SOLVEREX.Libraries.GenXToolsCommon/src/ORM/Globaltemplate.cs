/*
 * Maps a row of __GLOBALTEMPLATES, keyed by UniqueId alone. GroupName, TemplateName,
 * DataSourceName and PluginId are declared non-null. The descriptions, screenshot, user data,
 * audit fields, XML definition and Xpress fields may all be null. The Find extension in
 * DataContext looks rows up by UniqueId.
 */
using LinqToDB;
using LinqToDB.Configuration;
using LinqToDB.Mapping;
using System;
using System.ComponentModel.Design;
using System.Data.Common;
using System.Security;
using System.Security.Cryptography;
namespace SOLVEREX.Libraries.GenXToolsCommon.ORM {
  [TableAttribute(Name="__GLOBALTEMPLATES")]
  public class Globaltemplate
  {
    /// <summary>
    /// This is a single-column key, so it has no key order. It is also the lookup key used by the
    /// Find extension.
    /// </summary>
    [ColumnAttribute("UniqueId", CanBeNull=false, IsPrimaryKey=true)]
    public string UniqueId { get; set; } // varchar(-1)
    [ColumnAttribute("GroupName", CanBeNull=false)]
    public string GroupName { get; set; } // varchar(-1)
    [ColumnAttribute("TemplateName", CanBeNull=false)]
    public string TemplateName { get; set; } // varchar(-1)
    [ColumnAttribute("DataSourceName", CanBeNull=false)]
    public string DataSourceName { get; set; } // varchar(-1)
    [ColumnAttribute("PluginId", CanBeNull=false)]
    public string PluginId { get; set; } // varchar(-1)
    [ColumnAttribute("ShortDescription", CanBeNull=true)]
    public string ShortDescription { get; set; } // varchar(-1)
    [ColumnAttribute("LongDescription", CanBeNull=true)]
    public string LongDescription { get; set; } // varchar(-1)
    [ColumnAttribute("ScreenShot", CanBeNull=true)]
    public string ScreenShot { get; set; } // varchar(-1)
    /// <summary>
    /// Binary column mapped to a byte array; null means no user data is stored.
    /// </summary>
    [ColumnAttribute("UserData", CanBeNull=true)]
    public byte[] UserData { get; set; } // varbinary(-1)
    [ColumnAttribute("CreatedBy", CanBeNull=true)]
    public string CreatedBy { get; set; } // varchar(-1)
    /// <summary>
    /// Nullable DateTime lets rows without a creation time load without a default date being
    /// substituted.
    /// </summary>
    [ColumnAttribute("CreationDate", CanBeNull=true)]
    public DateTime? CreationDate { get; set; } // datetime
    [ColumnAttribute("ModifiedBy", CanBeNull=true)]
    public string ModifiedBy { get; set; } // varchar(-1)
    /// <summary>
    /// Modification fields are nullable alongside the creation fields, so a row may carry neither
    /// set.
    /// </summary>
    [ColumnAttribute("ModificationDate", CanBeNull=true)]
    public DateTime? ModificationDate { get; set; } // datetime
    /// <summary>
    /// Stored as plain text, with no parsing done by this mapping.
    /// </summary>
    [ColumnAttribute("XMLTemplateDefinition", CanBeNull=true)]
    public string XMLTemplateDefinition { get; set; } // varchar(-1)
    [ColumnAttribute("XpressMappedObject", CanBeNull=true)]
    public string XpressMappedObject { get; set; } // varchar(-1)
    [ColumnAttribute("XpressReportFile", CanBeNull=true)]
    public string XpressReportFile { get; set; } // varchar(-1)
  }
}
