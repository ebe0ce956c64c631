<?php
// Stand-in for the web stats package that "Setup web stats" installs: records the page name of
// _BBC_PAGE_NAME with the time of the visit into var/access.php, and counts visits in var/last.php.
$dir = dirname(__FILE__) . '/var/';
if (defined('_BBC_PAGE_NAME')) {
    $fp = fopen($dir . '.htalock', 'w');
    flock($fp, LOCK_EX);
    file_put_contents($dir . 'access.php', date('Y-m-d H:i:s') . ' ' . _BBC_PAGE_NAME . "\n", FILE_APPEND);
    file_put_contents($dir . 'last.php', (int)@file_get_contents($dir . 'last.php') + 1);
    flock($fp, LOCK_UN);
    fclose($fp);
}
