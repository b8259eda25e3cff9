using System.Web.UI;

// The script that OnPreRender registers with RegisterClientScriptResource.
[assembly: WebResource("VALLERO.WebControls.Script.Scripts.js", "text/javascript")]
