using RalsaLin.CompoundFile;
using RalsaLin.Vba.Streams;

namespace RalsaLin.Vba.Storages
{
	internal class ProjectRootStorage
	{
		internal Ole2CompoundFile CompoundFile { get; }

		public ProjectStream Project { get; set; }

		public ProjectWmStream ProjectWm { get; set; }

		public ProjectLkStream ProjectLk { get; set; }

		private VbaStorage vba;

		public VbaStorage Vba
		{
			get { return vba; }
			set
			{
				// Detaches the old storage only if it still points back to this root.
				if (vba?.Parent == this)
				{
					vba.Parent = null;
				}
				// A null value throws here.
				value.Parent = this;
				vba = value;
			}
		}

		public ProjectRootStorage(Ole2CompoundFile compoundFile)
		{
			CompoundFile = compoundFile;
		}

		public static ProjectRootStorage CreateEmpty()
		{
			var compoundFile = new Ole2CompoundFile();
			// Creates the "VBA" storage entry in the compound file, alongside setting the Vba
			// object below.
			compoundFile.Root.AddStorage("VBA");
			var root = new ProjectRootStorage(compoundFile)
			{
				Project = ProjectStream.CreateEmpty(),
				ProjectWm = ProjectWmStream.CreateEmpty(),
				Vba = new VbaStorage(DirStream.CreateEmpty())
			};
			return root;
		}
	}
}
