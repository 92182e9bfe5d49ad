/*
 * Empty Razor page model; its GET handler does nothing.
 */
using Microsoft.AspNetCore.Mvc.RazorPages;

namespace LannoVex.Pages.Home
{
    public class IndexV1Model : PageModel
    {
        public void OnGet()
        {
        }
    }
}
