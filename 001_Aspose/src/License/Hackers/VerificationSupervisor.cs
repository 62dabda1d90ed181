namespace Aspose.License.Hackers
{
    /// <summary>
    /// Holds the outcome of a signature verification: SignatureInvalidFlag stays 0 for a good
    /// signature and is set to a non-zero value by any failed step.
    /// </summary>
    internal class VerificationSupervisor
    {
        internal static int SignatureInvalidFlag = 0;
        internal static bool MethodCalledFlag2 = false;
    }
}
