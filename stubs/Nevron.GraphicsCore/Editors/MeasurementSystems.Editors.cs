// Stand-in for the outside Nevron.GraphicsCore measurement systems that the length editors (004) offer:
// named groups of measurement units, and the manager that holds the groups. The stand-in knows the
// graphics units (pixel, point) and the relative unit (percent of the parent).
using System.Collections;
using System.ComponentModel;

namespace Nevron.GraphicsCore
{
	public partial class NMeasurementSystem
	{
		public NMeasurementSystem(string name, NMeasurementUnit[] measurementUnits)
		{
			Name = name;
			MeasurementUnits = measurementUnits;
		}

		public string Name { get; }
		public NMeasurementUnit[] MeasurementUnits { get; }

		/// <summary>The unit of that name, or the first unit when there is none (name is then set to its name).</summary>
		public NMeasurementUnit GetMeasurementUnitFromName(ref string name)
		{
			foreach (NMeasurementUnit unit in MeasurementUnits)
			{
				if (unit.Name == name)
					return unit;
			}
			name = MeasurementUnits[0].Name;
			return MeasurementUnits[0];
		}
	}

	public partial class NMeasurementSystemManager
	{
		public NMeasurementSystemManager()
		{
			MeasurementSystems = new ArrayList();
			MeasurementSystems.Add(new NMeasurementSystem("Graphics", new NMeasurementUnit[] { NGraphicsUnit.Pixel, NGraphicsUnit.Point }));
			MeasurementSystems.Add(new NMeasurementSystem("Relative", new NMeasurementUnit[] { NRelativeUnit.ParentPercentage }));
		}

		public static readonly NMeasurementSystemManager DefaultMeasurementSystemManager = new NMeasurementSystemManager();

		/// <summary>The manager that the edited component (or its container) offers, else the default one.</summary>
		public static NMeasurementSystemManager ProvideMeasurementSystemManager(ITypeDescriptorContext context)
		{
			if (context != null)
			{
				NMeasurementSystemManager manager = context.GetService(typeof(NMeasurementSystemManager)) as NMeasurementSystemManager;
				if (manager != null)
					return manager;
			}
			return DefaultMeasurementSystemManager;
		}

		public ArrayList MeasurementSystems { get; }

		/// <summary>The system that holds the unit, or null.</summary>
		public NMeasurementSystem GetUnitMeasurementSystem(NMeasurementUnit unit)
		{
			foreach (NMeasurementSystem system in MeasurementSystems)
			{
				foreach (NMeasurementUnit u in system.MeasurementUnits)
				{
					if (u == unit)
						return system;
				}
			}
			return null;
		}

		/// <summary>The system of that name, or the first system when there is none (name is then set to its name).</summary>
		public NMeasurementSystem GetMeasurementSystemFromName(ref string name)
		{
			foreach (NMeasurementSystem system in MeasurementSystems)
			{
				if (system.Name == name)
					return system;
			}
			NMeasurementSystem first = (NMeasurementSystem)MeasurementSystems[0];
			name = first.Name;
			return first;
		}
	}
}
