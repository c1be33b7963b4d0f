#!/usr/bin/env bash
# Starts the stand-in database server: Debian's MariaDB, in place of SQL Server. It also creates
# the database master, which SQL Server always has and where Create Database starts.
set -e
service mariadb start >/dev/null
mariadb -e "CREATE DATABASE IF NOT EXISTS master"
