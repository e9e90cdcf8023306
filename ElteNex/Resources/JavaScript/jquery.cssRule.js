/*
 * Stand-in for the jQuery cssRule plug-in, which no package registry serves: written for this
 * program from its callers (the font-style pages), not taken from the plug-in.
 * $.cssRule(selector, property, value) adds or replaces one declaration of a page-level rule;
 * $.cssRule(selector, {property: value, ...}) sets several.
 */
(function ($) {
    var sheet = null;
    function getSheet() {
        if (sheet === null) {
            var el = document.createElement("style");
            el.type = "text/css";
            document.getElementsByTagName("head")[0].appendChild(el);
            sheet = el.sheet || el.styleSheet;
        }
        return sheet;
    }
    function findRule(s, selector) {
        var rules = s.cssRules || s.rules;
        for (var i = 0; i < rules.length; i++) {
            if (rules[i].selectorText && rules[i].selectorText.toLowerCase() === selector.toLowerCase()) {
                return rules[i];
            }
        }
        return null;
    }
    $.cssRule = function (selector, property, value) {
        var s = getSheet();
        var props = property;
        if (typeof property === "string") {
            props = {};
            props[property] = value;
        }
        var rule = findRule(s, selector);
        if (rule === null) {
            var rules = s.cssRules || s.rules;
            if (s.insertRule) {
                s.insertRule(selector + " {}", rules.length);
            } else {
                s.addRule(selector, "zoom: 1", rules.length);
            }
            rule = findRule(s, selector);
        }
        for (var name in props) {
            if (props.hasOwnProperty(name)) {
                var camel = name.replace(/-([a-z])/g, function (m, c) { return c.toUpperCase(); });
                rule.style[camel] = props[name];
            }
        }
        return $;
    };
})(jQuery);
