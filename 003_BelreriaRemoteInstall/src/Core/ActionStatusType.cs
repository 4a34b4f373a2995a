/*
 * Outcome states that an action or its progress reports can carry.
 */
using System.Xml.Serialization;

namespace Belreria.RemoteInstall.Core
{
	public enum ActionStatusType
	{
		Success,
		Failed,
		InProgress,
		Cancelled
	}
}
