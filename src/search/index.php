<html>
<head>
<title>Search</title>
</head>
<body>
<form method="get" action="index.php">
<input type="text" name="q" value="<?php echo isset($_GET['q']) ? htmlspecialchars($_GET['q']) : ''; ?>">
<input type="submit" value="Search">
</form>
<?php
// index.dat holds one page URL a line (line n is page n); data.dat holds a line a keyword:
// KEYWORD count page count page ...
function search_lines($name) {
    $lines = file(dirname(__FILE__) . '/' . $name, FILE_IGNORE_NEW_LINES);
    if ($lines) $lines[0] = preg_replace('/^\xEF\xBB\xBF/', '', $lines[0]);
    return $lines ? $lines : array();
}
if (isset($_GET['q']) && trim($_GET['q']) != '') {
    $words = preg_split('/\s+/', strtoupper(trim($_GET['q'])));
    $pages = search_lines('index.dat');
    $hits = array();
    foreach (search_lines('data.dat') as $line) {
        $fields = explode(' ', $line);
        if (!in_array($fields[0], $words)) continue;
        for ($i = 1; $i + 1 < count($fields); $i += 2) {
            $page = (int)$fields[$i + 1];
            $hits[$page] = (isset($hits[$page]) ? $hits[$page] : 0) + (int)$fields[$i];
        }
    }
    arsort($hits);
    echo '<p>' . count($hits) . ' page(s) found.</p>';
    foreach ($hits as $page => $count) {
        $url = htmlspecialchars($pages[$page]);
        echo '<a href="' . $url . '">' . $url . '</a> (' . $count . ')<br>';
    }
}
?>
</body>
</html>
