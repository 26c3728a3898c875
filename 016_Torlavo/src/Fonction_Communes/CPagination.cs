/*
 * Describes a paging request that Newtonsoft.Json reads and writes: a page index, an optional page
 * size, a list of sort criteria and a separate sort string. Each property is a plain field-backed
 * value. The JsonProperty attributes fix the lower-camel-case key names, so renaming a C# property
 * leaves the JSON unchanged.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;

namespace Torlavo.Fonction_Communes
{
  public class PaginationInfo
  {
    private int _Index;
    [JsonProperty(PropertyName = "index")]
    public int Index
    {
      get { return _Index; }
      set { _Index = value; }
    }

    private int? _TaillePage;
    [JsonProperty(PropertyName = "taillePage")]
    public int? TaillePage
    {
      get { return _TaillePage; }
      set { _TaillePage = value; }
    }

    private List<Tri> _Tris;
    [JsonProperty(PropertyName = "tris")]
    public List<Tri> Tris
    {
      get { return _Tris; }
      set { _Tris = value; }
    }

    private string _OrderedTri;
    [JsonProperty(PropertyName = "orderedTri")]
    public string OrderedTri
    {
      get { return _OrderedTri; }
      set { _OrderedTri = value; }
    }
  }

  public class Tri
  {
    private string _Column;
    [JsonProperty(PropertyName = "column")]
    public string Column
    {
      get { return _Column; }
      set { _Column = value; }
    }

    /// <summary>
    /// Nullable, so JSON with no descendant key deserializes to null rather than false.
    /// </summary>
    private bool? _Descendant;
    [JsonProperty(PropertyName = "descendant")]
    public bool? Descendant
    {
      get { return _Descendant; }
      set { _Descendant = value; }
    }
  }

}
