// Stand-in for the DHTML menu script that CyreNix pages load: it draws the menus that config.js defines in init().
var buildDir = "includes/";
var menus = [];

// menu(size, orientation, x, y, offsetX, offsetY, image, activeImage, font, fontSize, style, activeStyle,
//      color, activeColor, border, borderColor, padding, rollover, ..., isRoot, ...)
function menu(size, orientation, x, y, offsetX, offsetY, image, activeImage, font, fontSize, style, activeStyle,
              color, activeColor, border, borderColor, padding, rollover, a1, a2, isRoot) {
  this.size = size; this.horizontal = orientation == "horizontal"; this.x = x; this.y = y;
  this.offsetX = offsetX; this.offsetY = offsetY; this.image = image; this.activeImage = activeImage;
  this.font = font; this.fontSize = fontSize; this.style = style; this.activeStyle = activeStyle;
  this.color = color; this.activeColor = activeColor; this.border = border; this.borderColor = borderColor;
  this.padding = padding; this.isRoot = isRoot; this.items = []; this.open = null;
}

// addItem(link, target, size, align, text, popupNumber): popupNumber 0 opens no submenu.
menu.prototype.addItem = function (link, target, size, align, text, popup) {
  this.items.push({ link: link, target: target, size: size, align: align, text: text, popup: popup });
};

function menuImage(spec) { return spec ? "url(" + spec.replace(/^img:/, "") + ")" : ""; }

function menuLook(el, m, active) {
  el.style.backgroundImage = menuImage(active ? m.activeImage : m.image);
  el.style.color = active ? m.activeColor : m.color;
  var style = (active ? m.activeStyle : m.style) || "";
  el.style.fontWeight = style.indexOf("bold") > -1 ? "bold" : "normal";
  el.style.fontStyle = style.indexOf("italic") > -1 ? "italic" : "normal";
}

function closeMenu(m) {
  if (!m.open) return;
  closeMenu(m.open);
  m.open.div.style.visibility = "hidden";
  m.open = null;
}

function drawMenu(m) {
  var div = document.createElement("div");
  div.style.position = "absolute"; div.style.zIndex = 100; div.style.visibility = m.isRoot ? "visible" : "hidden";
  div.style.left = m.x + "px"; div.style.top = m.y + "px";
  if (m.border > 0) div.style.border = m.border + "px solid " + m.borderColor;
  m.div = div;
  for (var i = 0; i < m.items.length; i++) {
    var item = m.items[i], a = document.createElement("a");
    a.href = item.link; a.innerHTML = item.text; a.style.display = m.horizontal ? "inline-block" : "block";
    a.style.textAlign = item.align; a.style.textDecoration = "none"; a.style.boxSizing = "border-box";
    a.style.fontFamily = m.font; a.style.fontSize = m.fontSize + "pt"; a.style.padding = "0 " + m.padding + "px";
    a.style.width = (m.horizontal ? item.size : m.size) + "px";
    a.style.height = a.style.lineHeight = (m.horizontal ? m.size : item.size) + "px";
    menuLook(a, m, false);
    a.onmouseover = (function (m, a, popup) {
      return function () {
        menuLook(a, m, true);
        if (m.open && m.open !== menus[popup]) closeMenu(m);
        var sub = menus[popup];
        if (!popup || !sub) return;
        var box = a.getBoundingClientRect();
        sub.div.style.left = (m.horizontal ? box.left : box.right) + window.pageXOffset + "px";
        sub.div.style.top = (m.horizontal ? box.bottom + m.offsetY : box.top) + window.pageYOffset + "px";
        sub.div.style.visibility = "visible";
        m.open = sub;
      };
    })(m, a, item.popup);
    a.onmouseout = (function (m, a) { return function () { menuLook(a, m, false); }; })(m, a);
    div.appendChild(a);
  }
  document.body.appendChild(div);
}

// The page's <body onload="init()"> fills menus; they are drawn once every load handler has run.
window.addEventListener("load", function () {
  setTimeout(function () {
    for (var n = 0; n < menus.length; n++) if (menus[n]) drawMenu(menus[n]);
    document.addEventListener("click", function () {
      for (var n = 0; n < menus.length; n++) if (menus[n] && menus[n].isRoot) closeMenu(menus[n]);
    });
  }, 0);
});
