// What Liste_DPE_Photo leaves to each list: the name of its table, handed to the
// base class, and the query that reads it.
namespace Torlavo.Virtualisation;

public abstract partial class Liste_DPE_Photo
{
    protected abstract string getSelectQuery();
}

public partial class Liste_DPE_Pathologies_Photo
{
    private Liste_DPE_Pathologies_Photo() : base("Liste DPE Pathologies Photo") { }
    protected override string getSelectQuery() => "select * from DPE_Pathologies_Photo";
}

public partial class Liste_DPE_Observations_Photo
{
    private Liste_DPE_Observations_Photo() : base("Liste DPE Observations Photo") { }
    protected override string getSelectQuery() => "select * from DPE_Observations_Photo";
}
