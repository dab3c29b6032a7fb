/*
 * Names the kinds of log message as integer codes, numbered consecutively from one.
 */
namespace BellaTroShared {
	public enum EnumLogMessage {
		
		/// <summary>
		/// Starting at one leaves zero, the default value, matching no member.
		/// </summary>
		DownloadError = 1,
		ApplyngPatch,
		ExecutingRemote,
		CreatingDirectory,
		DeletingFile,
		UnzippingFile,
		OpeningArchive,
		VersionMissing,
		DeserializeVersionError,
		CreatingRemote,
		CopyngFile,
		MissingFile,
		WritingRegistry,
		ShellStart,
		StartingService,
		StoppingService,
		StoppedDownload,
		OpenCloseChannel,
		RenamingFile,
		KillingProcess

	}
}
