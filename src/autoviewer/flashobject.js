// Placeholder for flashobject.js, the script that embeds the viewer's Flash file in the page.
// The viewer's own script cannot be had, so this one defines nothing.
