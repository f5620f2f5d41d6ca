// Stand-in for the Windows service control manager's ServiceController: lists this machine's
// services as the SysV init scripts in /etc/init.d, with the members the samples use.
using System.Collections.Generic;
using System.IO;

namespace System.ServiceProcess
{
	public enum ServiceControllerStatus
	{
		Stopped = 1,
		StartPending = 2,
		StopPending = 3,
		Running = 4,
		ContinuePending = 5,
		PausePending = 6,
		Paused = 7
	}

	public class ServiceController
	{
		const string ScriptFolder = "/etc/init.d", RunFolder = "/run";

		public string ServiceName { get; }
		public string DisplayName { get; }

		ServiceController(string script)
		{
			ServiceName = Path.GetFileName(script);
			DisplayName = ServiceName;
			foreach (string line in File.ReadLines(script))
				if (line.StartsWith("# Short-Description:"))
				{
					DisplayName = line.Substring("# Short-Description:".Length).Trim();
					break;
				}
		}

		// Running while the service's pid file names a live process.
		public ServiceControllerStatus Status
		{
			get
			{
				foreach (string pidFile in new[] { Path.Combine(RunFolder, ServiceName + ".pid"), Path.Combine(RunFolder, ServiceName, ServiceName + ".pid") })
					if (File.Exists(pidFile) && int.TryParse(File.ReadAllText(pidFile).Trim(), out int pid) && Directory.Exists("/proc/" + pid))
						return ServiceControllerStatus.Running;
				return ServiceControllerStatus.Stopped;
			}
		}

		public static ServiceController[] GetServices()
		{
			List<ServiceController> services = new List<ServiceController>();
			if (Directory.Exists(ScriptFolder))
			{
				string[] scripts = Directory.GetFiles(ScriptFolder);
				Array.Sort(scripts, StringComparer.Ordinal);
				foreach (string script in scripts)
					if (!Path.GetFileName(script).StartsWith(".") && Path.GetFileName(script) != "README")
						services.Add(new ServiceController(script));
			}
			return services.ToArray();
		}
	}
}
