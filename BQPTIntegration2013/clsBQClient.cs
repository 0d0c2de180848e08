namespace BQPTIntegration2013.BQClient
{
    /// <summary>The customer side of the transfer; the invoice transfer only creates it.</summary>
    public class clsBQClient : BQPTMain
    {
    }
}
