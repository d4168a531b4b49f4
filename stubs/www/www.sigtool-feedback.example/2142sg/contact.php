Thanks
