/*
 * Empty Razor page model; its GET handler does nothing.
 */
using Microsoft.AspNetCore.Mvc.RazorPages;

namespace LannoVex.Pages.Home
{
    public class IndexModel : PageModel
    {
        public void OnGet()
        {
        }
    }
}
